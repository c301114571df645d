/*
 * Binds the labels, toggles and stepper buttons of a carousel product tile to price, promotion,
 * favourite and quantity properties. Each helper builds its bindings through FromTile, so every
 * path is resolved against this tile rather than the inherited BindingContext. Most paths start at
 * Product, so a label shows a value only once that chain resolves.
 */
using Microsoft.Maui.Controls;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel
{
    private const string PriceSetPath = "Product.CurrentPriceSet";
    private const string IncrementalInputPath = "Product.IncrementalInputModel";

    /// <summary>
    /// Setting source to this makes the path start at the tile itself. Mode defaults to OneWay, so
    /// only the bindings that pass TwoWay write values back.
    /// </summary>
    private Binding FromTile(string path, BindingMode mode = BindingMode.OneWay) =>
        new(path, mode, source: this);

    private void BindMemberPriceDescription(Label label)
    {
        // Only the colour and decorations are bound here; this helper leaves the label's text
        // unbound.
        label.SetBinding(Label.TextColorProperty, FromTile($"{PriceSetPath}.MemberPriceDescription.Color"));
        label.SetBinding(Label.TextDecorationsProperty, FromTile($"{PriceSetPath}.MemberPriceDescription.TextDecorations"));
    }

    private void BindMemberComparisonPrice(Label label)
    {
        // Visibility follows HasMemberComparisonPrice, so the text below may resolve while the
        // label stays hidden.
        label.SetBinding(VisualElement.IsVisibleProperty, FromTile($"{PriceSetPath}.HasMemberComparisonPrice"));
        label.SetBinding(Label.TextProperty, FromTile($"{PriceSetPath}.MemberComparisonPrice.Text"));
        label.SetBinding(Label.TextDecorationsProperty, FromTile($"{PriceSetPath}.MemberComparisonPrice.TextDecorations"));
    }

    private void BindRegularPrice(Label label)
    {
        label.SetBinding(VisualElement.IsVisibleProperty, FromTile($"{PriceSetPath}.HasRegularPrice"));
        label.SetBinding(Label.TextProperty, FromTile($"{PriceSetPath}.RegularPrice.Text"));
        label.SetBinding(Label.TextDecorationsProperty, FromTile($"{PriceSetPath}.RegularPrice.TextDecorations"));
    }

    private void BindPromotionEndDate(Label label) =>
        label.SetBinding(Label.TextProperty, FromTile("Product.PromotionEndDate"));

    private void BindFavouriteToggle(BindableObject toggle, BindableProperty isLockInUseProperty, BindableProperty isToggledProperty)
    {
        // TwoWay lets the toggle write IsLockInUse back onto the tile; the insertion toggle binds
        // the same tile property.
        toggle.SetBinding(isLockInUseProperty, FromTile(nameof(IsLockInUse), BindingMode.TwoWay));
        // TwoWay pushes the user's choice back into Product.IsInFavourites.
        toggle.SetBinding(isToggledProperty, FromTile("Product.IsInFavourites", BindingMode.TwoWay));
    }

    private void BindInsertionToggle(BindableObject toggle, BindableProperty isLockInUseProperty, BindableProperty isToggledProperty)
    {
        toggle.SetBinding(isLockInUseProperty, FromTile(nameof(IsLockInUse), BindingMode.TwoWay));
        // OneWay means the toggle shows InInsertionMode but never writes it back to the product.
        toggle.SetBinding(isToggledProperty, FromTile("Product.InInsertionMode"));
    }

    private void BindIncrementalInput(Button decrementButton, Button incrementButton, Label quantityLabel)
    {
        decrementButton.SetBinding(Button.TextProperty, FromTile($"{IncrementalInputPath}.DecrementButtonGlyph"));
        incrementButton.SetBinding(Button.TextProperty, FromTile($"{IncrementalInputPath}.IncrementButtonGlyph"));
        // Enabled state comes only from the input model; this helper adds no limits of its own.
        decrementButton.SetBinding(VisualElement.IsEnabledProperty, FromTile($"{IncrementalInputPath}.IsDecrementButtonEnabled"));
        incrementButton.SetBinding(VisualElement.IsEnabledProperty, FromTile($"{IncrementalInputPath}.IsIncrementButtonEnabled"));
        quantityLabel.SetBinding(Label.TextProperty, FromTile($"{IncrementalInputPath}.Text"));
    }
}
