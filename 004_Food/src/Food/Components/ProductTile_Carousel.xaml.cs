/*
 * A product tile for carousels that exposes its product, clickability and tracking list name as
 * one-way bindable properties, and sends both its info and variants buttons to the same cart
 * update for the bound product.
 */
using Food.Application.Services;
using Food.Application.ViewModels.Products;
using JalbeRa.Controls;

namespace Food.Components;

public partial class ProductTile_Carousel : CustomContentView
{
	/// <summary>
	/// A single number converts to a Thickness of 8 on every side.
	/// </summary>
	public static readonly Thickness SkeletonMargin = 8;

	/// <summary>
	/// Defaults to null when nothing is bound.
	/// </summary>
	public static readonly BindableProperty ProductProperty = BindableProperty.Create(nameof(Product), typeof(ProductViewModel), typeof(ProductTile_Carousel), default(ProductViewModel), BindingMode.OneWay);

  /// <summary>
  /// Defaults to true, so a tile is clickable unless a binding sets it otherwise.
  /// </summary>
  private static readonly BindableProperty IsClickableProperty = BindableProperty.Create(nameof(IsClickable), typeof(bool), typeof(ProductTile_Carousel), true, BindingMode.OneWay);

    public static readonly BindableProperty TrackingItemsListNameProperty = BindableProperty.Create(nameof(TrackingItemsListName), typeof(string), typeof(ProductTile_Carousel), default(string), BindingMode.OneWay);

  #region Info Button

  #region Product Info Button

  /// <summary>
  /// Awaits the cart update so its result or exception reaches whoever awaits this task.
  /// </summary>
  async Task OnProductInfoButton()
  {
    await _cart.UpdateAsync(Product);
  }

  /// <summary>
  /// Performs exactly the same cart update as the info button handler.
  /// </summary>
  async Task OnProductVariantsButton()
  {
    await _cart.UpdateAsync(Product);
  }

  #endregion

  #endregion
}
