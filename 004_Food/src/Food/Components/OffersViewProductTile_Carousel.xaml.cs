/*
 * A carousel tile for an offered product that keeps the product view model and loading and lock
 * flags as bindable properties, shows a display name built from the product, and passes on clicks
 * from its inner buttons and quantity input as its own events. Each handler raises its event again
 * with the tile as sender, so a page listens to the tile rather than to the inner controls.
 */
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using JalbeRa.Controls;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel : ContentView
{
    public event EventHandler OtherVarietiesButtonClicked;
    public event EventHandler AddToCartButtonClicked;
    public event EventHandler AddToFavouritesButtonClicked;
    public event EventHandler TileButtonClicked;
    public event EventHandler<IncrementalInput> Decremented;
    public event EventHandler<IncrementalInput> Incremented;
    public static readonly BindableProperty ProductProperty = BindableProperty.Create(nameof(Product), typeof(OffersViewProductViewModel), typeof(OffersViewProductTile_Carousel));
    public static readonly BindableProperty IsLoadingProperty = BindableProperty.Create(nameof(IsLoading), typeof(bool), typeof(OffersViewProductTile_Carousel));
    public static readonly BindableProperty IsLockInUseProperty = BindableProperty.Create(nameof(IsLockInUse), typeof(bool), typeof(OffersViewProductTile_Carousel));

    public OffersViewProductViewModel Product
    {
        get => (OffersViewProductViewModel)GetValue(ProductProperty);
        set => SetValue(ProductProperty, value);
    }

    /// <summary>
    /// Joins the name parts with single spaces, so parts "Fresh" and "Milk" give "Fresh Milk"; a
    /// null Product or null NameParts gives an empty string.
    /// </summary>
    public string ProductName => Product?.NameParts is { } parts ? string.Join(" ", parts) : string.Empty;

    protected override void OnPropertyChanged(string propertyName = null)
    {
        base.OnPropertyChanged(propertyName);
        // ProductName is computed and has no bindable property, so a binding to it refreshes only
        // because a change of Product raises its notice here.
        if (propertyName == nameof(Product))
            OnPropertyChanged(nameof(ProductName));
    }

    public bool IsLoading
    {
        get => (bool)GetValue(IsLoadingProperty);
        set => SetValue(IsLoadingProperty, value);
    }

    public bool IsLockInUse
    {
        get => (bool)GetValue(IsLockInUseProperty);
        set => SetValue(IsLockInUseProperty, value);
    }

    void OtherVarietiesButton_Clicked(object sender, EventArgs e)
    {
        OtherVarietiesButtonClicked?.Invoke(this, e);
    }

    void AddToFavouritesButton_Clicked(object sender, EventArgs e)
    {
        AddToFavouritesButtonClicked?.Invoke(this, e);
    }

    void AddToCartButton_Clicked(object sender, EventArgs e)
    {
        AddToCartButtonClicked?.Invoke(this, e);
    }

    void TileButton_Clicked(object sender, EventArgs e)
    {
        TileButtonClicked?.Invoke(this, e);
    }

    /// <summary>
    /// The IncrementalInput that fired is passed on as the event argument, while the sender becomes
    /// this tile.
    /// </summary>
    void IncrementalInputDecremented_Clicked(object sender, IncrementalInput e)
    {
        Decremented?.Invoke(this, e);
    }

    protected void IncrementalInputIncremented_Clicked(object sender, IncrementalInput e)
    {
        Incremented?.Invoke(this, e);
    }
}
