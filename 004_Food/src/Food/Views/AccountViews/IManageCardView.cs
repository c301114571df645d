namespace Food.Views.AccountViews;

/// <summary>
/// Marks the views that manage the user's loyalty card, so a shelf item leading to one can go back to it
/// instead of opening a second copy.
/// </summary>
public interface IManageCardView
{
}
