/*
 * A search bar view with two buttons. One pushes a search view onto the inner navigation's search
 * stack. The other opens a barcode scanner if camera permission is granted, and otherwise shows a
 * permission page modally. Each handler runs its navigation inside the base class's lock, which is
 * wrapped in its exception handler.
 */
using Food.Definitions.Enums;
using Food.Helpers;
using Food.Pages;
using Food.Views.ProductViews;
using JalbeRa.Controls;
using JalbeRa.Extensions;
using static Food.Resources.StaticResource;

namespace Food.Views.OffersViews;

public partial class SearchBar : CustomContentView
{
    /// <summary>
    /// This is resolved from DependencyService on every access and is not cached.
    /// </summary>
    private static Application.Services.IAppContext _appContext => DependencyService.Get<Application.Services.IAppContext>();

    public SearchBar()
    {
        InitializeComponent();
    }

    /// <summary>
    /// The bar's absolute top Y plus its height gives the Y of its bottom edge.
    /// </summary>
    public double BottomY => this.GetAbsoluteOffset().Y + Height;

    /// <summary>
    /// Exposed as an instance property so the XAML can bind AppContext.IsValroliaApp to show the
    /// barcode button.
    /// </summary>
    public Application.Services.IAppContext AppContext => _appContext;

    #region EVENT HANDLERS
    private async void TriggerSearchButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await InnerNavigation.PushAsync(new SearchView(), NavigationStackEnum.Search, true);
            });
        });
    }

    private async void TriggerBarCodeSearchButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                if (await PermissionHelper<Microsoft.Maui.ApplicationModel.Permissions.Camera>.IsPermissionGrantedAsync())
                {
                    await InnerNavigation.PushAsync(new ScanProductBarCodeView(), animated: false);
                }
                else
                {
                    // Without permission, the page is pushed onto the modal stack rather than the
                    // inner navigation.
                    await Navigation.PushModalAsync(new CameraPermissionRequiredPage());
                }
            });
        });
    }
    #endregion
}
