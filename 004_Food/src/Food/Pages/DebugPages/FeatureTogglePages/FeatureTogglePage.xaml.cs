/*
 * A debug page that fills an editable list of feature toggles from a local source each time it
 * appears. On confirm, it saves every toggle, reloads the toggles and then moves to the master
 * page. The three services are looked up through DependencyService on every access.
 */
using Food.Application.UseCases.FeatureToggles;
using Food.Application.ViewModels.FeatureToggles;
using JalbeRa.Controls;
using System.Runtime.CompilerServices;
using System.Threading;

namespace Food.Pages.DebugPages.FeatureTogglePages;

public partial class FeatureTogglePage : CustomContentPage
{
    public static readonly BindableProperty FeatureTogglesProperty = BindableProperty<FeatureTogglePage>.Create<List<FeatureToggleViewModel>>(x => x.FeatureToggles, null, null, null, null, null, BindingMode.OneWay);

    private static ISaveFeatureToggles? _saveFeatureToggles => DependencyService.Get<ISaveFeatureToggles>();
    private static ILoadFeatureToggles? _loadFeatureToggles => DependencyService.Get<ILoadFeatureToggles>();
    private static ILocalFillFeatureToggles? _localFillFeatureToggles => DependencyService.Get<ILocalFillFeatureToggles>();

    public FeatureTogglePage()
    {
        InitializeComponent();
        // The page is its own binding context, so the XAML binds straight to FeatureToggles.
        BindingContext = this;
    }

    public List<FeatureToggleViewModel> FeatureToggles
    {
        get => (List<FeatureToggleViewModel>)GetValue(FeatureTogglesProperty);
        set => SetValue(FeatureTogglesProperty, value);
    }

    protected override Task OnCustomAppearing()
    {
        // This replaces the whole list on each appearance, so edits that were not saved are lost
        // when the page shows again.
        FeatureToggles = _localFillFeatureToggles.Execute();

        return base.OnCustomAppearing();
    }

    private async void ConfirmButton_Clicked(object sender, EventArgs e)
    {
        // If saving throws, HandleExceptionAsync gets the exception and the navigation is skipped.
        await HandleExceptionAsync(async () =>
        {
            await SaveFeatureToggles();
            await App.NavigateToPageAsync<MasterPage>();
        });
    }

    private async Task SaveFeatureToggles()
    {
        foreach (var featureToggle in FeatureToggles)
        {
            // Toggles are saved one at a time in list order, and each save is awaited before the
            // next begins.
            await _saveFeatureToggles.ExecuteAsync(featureToggle.Key, featureToggle.Value, CancellationToken.None);
        }

        // The reload runs only after the last save has finished.
        await _loadFeatureToggles.ExecuteAsync(CancellationToken.None);
    }
}
