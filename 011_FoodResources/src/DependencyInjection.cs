/*
 * Registers the translation service with MAUI's DependencyService so callers can resolve it by its
 * interface.
 */
using Microsoft.Maui.Controls;
using JalbeRa.Resources.TranslateService;
using Food.Resources.Services.Implementation;

namespace Food.Resources;

public static class DependencyInjection
{
    public static void Inject()
    {
        // Call this before the service is first resolved.
        DependencyService.Register<ITranslateService, TranslateService>();
    }
}
