/*
 * Wraps a help button supplied by the content provider, forwards its clicks to this view's own
 * Clicked event, and adjusts the margin when that content is stuck to the side.
 */
using Food.Resources;
using Food.Services;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class NeedHelpButton : CustomContentView
{
    protected static IContentProvider _contentProvider => DependencyService.Get<IContentProvider>();

    /// <summary>
    /// This initializer runs before the constructor, so the content is already there when the
    /// constructor subscribes to it.
    /// </summary>
    private Footers.BaseNeedHelpButton _needHelpButtonContent = _contentProvider.NeedHelpButton;

    /// <summary>
    /// Starts with a no-op handler, so the event is never null when nobody subscribes.
    /// </summary>
    public event AsyncHandler Clicked = async () => await Task.CompletedTask;

    public NeedHelpButton()
    {
        InitializeComponent();

        _needHelpButtonContent.Clicked += NeedHelpButton_Clicked;
        Content = _needHelpButtonContent;
    }

    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            // Only stuck-to-side content changes the margin, with 0 as the only non-null argument
            // to Set.
            if (_needHelpButtonContent.IsStuckToSide) Margin = Margin.Set(null, null, 0, null);
        });

        return Task.CompletedTask;
    }

    private async Task NeedHelpButton_Clicked()
    {
        await HandleExceptionAsync(async () =>
        {
            // Errors thrown by subscribers are routed through HandleExceptionAsync.
            await Clicked.InvokeAsync();
        });
    }
}
