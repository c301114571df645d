/*
 * Lays out a fixed set of card and coupon aisle buttons, then fills the empty _aisles layout with
 * the store's root aisles, which are fetched when the page appears.
 */
using Food.Application.UseCases.Aisles;
using Food.Resources;
using Food.Views.OffersViews;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.FeaturePages;

/// <summary>
/// Feature gallery: the aisle buttons, the card and coupon ones of each loyalty program, then the store's
/// aisles.
/// </summary>
public class AislesPage : CustomContentPage
{
    /// <summary>
    /// This is expression-bodied, so each read asks DependencyService again rather than keeping one
    /// instance.
    /// </summary>
    private static IGetRootAisles _getRootAisles => DependencyService.Get<IGetRootAisles>();

    /// <summary>
    /// It is kept as a field so that OnCustomAppearing can fill it after the constructor has placed
    /// it last in the stack.
    /// </summary>
    private readonly FlexLayout _aisles = new() { Wrap = Microsoft.Maui.Layouts.FlexWrap.Wrap };

    public AislesPage()
    {
        Title = "Aisles";
        BackgroundColor = StaticResource.LightBackgroundColor;
        Content = new CustomScrollView
        {
            Content = new VerticalStackLayout
            {
                Padding = new Thickness(16),
                Spacing = 16,
                Children =
                {
                    new Label { Style = StaticStyle.H2Label, Text = "Card & Coupons" },
                    new FlexLayout
                    {
                        Wrap = Microsoft.Maui.Layouts.FlexWrap.Wrap,
                        Children =
                        {
                            new MyCardAisleButton_AddCard(), new MyCardAisleButton_AirMiles(), new MyCardAisleButton_ThunderBucks(),
                            new MyCardAisleButton_IxviNia(), new MyCardAisleButton_SansDortevik(), new MyCouponsAisleButton(),
                            new ProductFinderAisleButton(),
                        },
                    },
                    new Label { Style = StaticStyle.H2Label, Text = "Aisles" },
                    _aisles,
                },
            },
        };
    }

    protected override async Task OnCustomAppearing()
    {
        // Without this guard, each pass would append another full set of buttons, since nothing
        // clears _aisles.
        if (!_firstTimeForInstance)
            return;

        var aisles = await _getRootAisles.ExecuteAsync(_cancellationToken);
        await UseMainThreadAsync(() =>
        {
            // Each aisle's glyph becomes a label image in its own color; an empty result leaves
            // only the heading.
            foreach (var aisle in aisles)
                _aisles.Children.Add(new Food.Components.AisleButton { IsLabelImage = true, Icon = aisle.Glyph, AisleTextColor = aisle.GlyphColor, Text = aisle.Name });
            return Task.CompletedTask;
        });
    }
}
