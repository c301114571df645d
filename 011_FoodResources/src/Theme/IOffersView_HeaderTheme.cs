/*
 * Supplies MAUI styles, paddings and a corner radius for an offers header. There is a separate
 * background style for each of several header variants and two search bar paddings to choose
 * between.
 */
namespace Food.Resources.Theme;
public interface IOffersView_HeaderTheme
{
    Style HeaderGridStyle { get; }

    Style DortevikHeaderGridStyle { get; }

    Style HeaderBackgroundStyle { get; }

    Style AnonymousBackgroundStyle { get; }

    Style NotMemberWasMemberBackgroundStyle { get; }

    Style NotMemberBackgroundStyle { get; }

    Style AirMilesBackgroundStyle { get; }

    Style ThunderBucksBackgroundStyle { get; }

    Style DortevikHeaderBackgroundStyle { get; }

    Style HeaderLogoStyle { get; }

    Style HeaderBadgeButtonStyle { get; }

    Thickness HeaderSearchBarPadding { get; }

    Thickness NotMemberHeaderSearchBarPadding { get; }

    CornerRadius AdCarouselViewCornerRadius { get; }
}
