/*
 * Draws a white card with rounded corners holding a title, a subtitle and a button. The button
 * opens an address taken from the text resources through the browser service. The tap runs under
 * the view's lock inside exception handling, like the other buttons of these views.
 */
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Services;

namespace Food.Views.OffersViews.Coupons;

/// <summary>
/// The invitation at the foot of a Dortevik member's offers to see more coupons on the program's site.
/// </summary>
public class ViewMoreDortevikCouponFrame : CustomContentView
{
    private static IXamarijalbeRaBrowserService _browser => DependencyService.Get<IXamarijalbeRaBrowserService>();

    public ViewMoreDortevikCouponFrame()
    {
        var button = new CustomButton { Style = StaticStyle.MediumSecondaryButtonLight, Text = OffersTextResource.ViewMoreDortevikCouponFrame_Button };
        // No launch mode is passed here, unlike the AirMiles "get a card" button, which asks for
        // an external browser.
        button.Clicked += async (_, _) => await HandleExceptionAsync(() => UseLockAsync(() =>
            _browser.OpenAsync(OffersTextResource.ViewMoreDortevikCouponFrame_Url)));

        // StrokeThickness 0 removes the outline, leaving only the white shape with corners of
        // radius 8.
        Content = new Border
        {
            Padding = new Thickness(24),
            BackgroundColor = StaticResource.WhiteColor,
            StrokeShape = new Microsoft.Maui.Controls.Shapes.RoundRectangle { CornerRadius = 8 },
            StrokeThickness = 0,
            Content = new VerticalStackLayout
            {
                Spacing = 12,
                Children =
                {
                    new Label { Style = StaticStyle.H4Label, Text = OffersTextResource.ViewMoreDortevikCouponFrame_Title },
                    new Label { Style = StaticStyle.BodySmall, Text = OffersTextResource.ViewMoreDortevikCouponFrame_Subtitle },
                    button,
                },
            },
        };
    }
}
