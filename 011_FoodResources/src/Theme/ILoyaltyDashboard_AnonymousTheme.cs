/*
 * Supplies two MAUI Style objects, for a header layout and its logo.
 */
namespace Food.Resources.Theme;
public interface ILoyaltyDashboard_AnonymousTheme
{
    Style HeaderStackLayoutStyle { get; }

    Style HeaderLogoStyle { get; }
}
