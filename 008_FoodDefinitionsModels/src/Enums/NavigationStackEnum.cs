namespace Food.Definitions.Enums;

/// <summary>
/// One navigation stack (tab) of the master page.
/// </summary>
public enum NavigationStackEnum
{
    Offers,
    Flyer,
    Aisles,
    QuickShop,
    Account,
    Account_Loyalty,
    Program,
    Purchases,
    Search,
    Home,
    Ecomm,
    Favorites,
    Profile,
    Normal,
    TruffleHog_1,
    RestaurantsTab,
    CartTab,
    RestaurantOwnerTab,
    RestaurantsManagementTab,
    ContractorsTab,
    AdminTab,
    AdminRestaurantsFoodManagementTab,
    ProfileTab,
}
