/*
 * Styles the anonymous loyalty dashboard header: a StackLayout with 8-unit spacing and a 131×40
 * logo. AspectFit keeps the logo's proportions inside that box. Each read builds a fresh Style.
 */
using Food.Resources.Theme;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using JalbeRa.Helpers;

namespace Food.Resources.SyveLin.Theme;

public class LoyaltyDashboard_AnonymousTheme : ILoyaltyDashboard_AnonymousTheme
{
    public Style HeaderStackLayoutStyle => new StyleBuilder<StackLayout>
    {
        { StackLayout.SpacingProperty, 8 },
    };

    public Style HeaderLogoStyle => new StyleBuilder<Image>
    {
        { VisualElement.HeightRequestProperty, 40 },
        { VisualElement.WidthRequestProperty, 131 },
        { Image.AspectProperty, Aspect.AspectFit },
    };
}
