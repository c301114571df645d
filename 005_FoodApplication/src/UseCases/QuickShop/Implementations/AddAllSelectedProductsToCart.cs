/*
 * Adds every checked favourite that is not already at its maximum quantity to the cart in one
 * call, taking favourites from the aisle groups when the view model is grouped and from the flat
 * list otherwise. Products the cart reports as not added are unchecked. When the cart reports none
 * added, every favourite is unchecked and leaves mass insertion mode. The view model then
 * recomputes its selection state, and the result tells whether anything was added.
 */
namespace Food.Application.UseCases.QuickShop.Implementations
{
    public class AddAllSelectedProductsToCart : IAddAllSelectedProductsToCart
    {
        private static Services.ICartService _cart =>
            DependencyService.Get<Services.ICartService>();

        public async Task<bool> ExecuteAsync(QuickShopFavouritesViewModel qsFavouritesVm)
        {
            IReadOnlyList<CheckableProductViewModel> checkableProducts = new List<CheckableProductViewModel>();

            if (qsFavouritesVm.IsGroupedFavourites)
            {
                checkableProducts = qsFavouritesVm.GroupedFavourites?
                    .SelectMany(aisleGroup => aisleGroup.Products)
                    .ToList() ?? new List<CheckableProductViewModel>();
            }
            else
            {
                checkableProducts = qsFavouritesVm.AllFavourites?.ToList() ?? new List<CheckableProductViewModel>();
            }

            // Keyed by product so the cart's not-added list can be mapped back to each product's
            // checkbox; a product listed twice makes ToDictionary throw.
            var selectedFavouriteProducts =
                checkableProducts.Where(x => x.IsChecked && !x.Product.IncrementalInputModel.AtMaximumQuantity)
                .ToDictionary(
                    x => x.Product,
                    x => x);

            if (!selectedFavouriteProducts.Any())
                return false;

            (List<ProductViewModel> added, List<ProductViewModel> notAdded) addResult = await _cart.AddAsync(selectedFavouriteProducts.Keys);

            var notAddedProducts = addResult.notAdded;
            var addedProducts = addResult.added;
            
            foreach (var notAdded in notAddedProducts ?? [])
            {
                selectedFavouriteProducts[notAdded].IsChecked = false; // checkbox just unchecks
            }

            // A null added list counts as nothing added, which leads to the full reset below.
            var anyRemoved = addedProducts?.Any() ?? false;
            if (!anyRemoved)
            {
                foreach (var cst in checkableProducts)
                {
                    cst.IsChecked = cst.Product.InMassInsertionMode = false;
                }
            }

            qsFavouritesVm.UpdateFavouriteSelectionState();


            return anyRemoved;
        }
    }
}
