/*
 * Provides styles for the anonymous loyalty dashboard header: a red stack layout with 16 spacing
 * and a logo image 32 high. Each read builds a new Style.
 */
using Food.Resources.Theme;
using JalbeRa.Helpers;
using Microsoft.Maui.Controls;

namespace Food.Resources.Valrolia.Theme;

public class LoyaltyDashboard_AnonymousTheme : ILoyaltyDashboard_AnonymousTheme
{
    #region Styles
    public Style HeaderStackLayoutStyle => new StyleBuilder<StackLayout>
    {
        [StackLayout.SpacingProperty] = 16,
        [VisualElement.BackgroundColorProperty] = StaticResource.PrimaryRedColor
    };

    public Style HeaderLogoStyle => new StyleBuilder<Image>
    {
        [VisualElement.HeightRequestProperty] = 32
    };
    #endregion
}
