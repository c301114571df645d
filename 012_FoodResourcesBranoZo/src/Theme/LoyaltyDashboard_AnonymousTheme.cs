/*
 * Header styles for the anonymous loyalty dashboard: 8 units of spacing between stacked items and
 * a logo with a bounded size.
 */
using Food.Resources.Theme;

using Microsoft.Maui;
using Microsoft.Maui.Controls;

using JalbeRa.Helpers;

namespace Food.Resources.BranoZo.Theme;

public class LoyaltyDashboard_AnonymousTheme : ILoyaltyDashboard_AnonymousTheme
{
    public Style HeaderStackLayoutStyle => new StyleBuilder<StackLayout>()
    {
        [StackBase.SpacingProperty] = 8
    };

    /// <summary>
    /// AspectFit scales the logo so it fits wholly inside the 131 by 40 box while keeping its
    /// proportions.
    /// </summary>
    public Style HeaderLogoStyle => new StyleBuilder<Image>
    {
        [VisualElement.HeightRequestProperty] = 40,
        [VisualElement.WidthRequestProperty] = 131,
        [Image.AspectProperty] = Aspect.AspectFit
    };
}
