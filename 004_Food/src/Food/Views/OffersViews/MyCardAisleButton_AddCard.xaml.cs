/*
 * Code-behind for an aisle button variant that loads its XAML layout and exposes a user cache
 * through an instance property.
 */
using Food.Application.Caches;
using Food.Definitions.Enums;
namespace Food.Views.OffersViews;

public partial class MyCardAisleButton_AddCard : MyCardAisleButton
{
    /// <summary>
    /// Looked up from DependencyService on every access, since the expression body stores nothing.
    /// </summary>
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    public IUserCache UserCache => _userCache;

    public MyCardAisleButton_AddCard()
    {
        InitializeComponent();
    }
}
