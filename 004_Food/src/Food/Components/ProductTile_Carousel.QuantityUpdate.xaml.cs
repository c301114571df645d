/*
 * Builds an action that sends the product to the cart's UpdateAsync once its quantity differs from
 * the captured original.
 */
using JalbeRa;
using JalbeRa.Controls;

namespace Food.Components;

public partial class ProductTile_Carousel : CustomContentView
{
	Action CreateQuantityUpdate(int originalQuantity)
	{
		return async () => await HandleExceptionAsync(async () =>
		{
			// Nothing is sent for a product outside the cart or an unchanged quantity, e.g. 3
			// captured and still 3.
			if (this.Product.IsInCart && this.Product.IncrementalInputModel.Quantity != originalQuantity)
			{
				await this.UseLoadingAsync(async () =>
				{
					await _cart.UpdateAsync(this.Product);
				});
			}
		});
	}
}
