/*
 * Declares the tile's product and its two flags as plain properties, and registers bindable
 * properties under the same names so XAML can bind to them.
 */
using Food.Application.ViewModels.Offers;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel : ContentView
{
    #region Fields

    public OffersViewProductCarouselViewModel.OffersViewProductViewModel Product { get; set; }
    public bool IsLoading { get; set; }
    public bool IsLockInUse { get; set; }
    #endregion

    #region Bindable Properties

    /// <summary>
    /// No default value or change callback is passed, so an unset value reads as null for the
    /// product and false for each flag.
    /// </summary>
    public static readonly BindableProperty ProductProperty = BindableProperty.Create(nameof(Product), typeof(OffersViewProductCarouselViewModel.OffersViewProductViewModel), typeof(OffersViewProductTile_Carousel));
    public static readonly BindableProperty IsLoadingProperty = BindableProperty.Create(nameof(IsLoading), typeof(bool), typeof(OffersViewProductTile_Carousel));
    public static readonly BindableProperty IsLockInUseProperty = BindableProperty.Create(nameof(IsLockInUse), typeof(bool), typeof(OffersViewProductTile_Carousel));
    #endregion

}
