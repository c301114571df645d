/*
 * Shows the app's display version to bindings, asking DependencyService for the version service
 * again on every read.
 */
using Food.Definitions.Configs;

using Microsoft.Maui.Controls;

using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Account;

public class AppSettingsViewModel : BaseViewModel
{
    private static IAppVersionService _appVersion => DependencyService.Get<IAppVersionService>();

    public string AppVersion => _appVersion.GetDisplayVersion();
}
