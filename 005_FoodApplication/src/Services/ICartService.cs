using Food.Application.ViewModels.Carts;
using Food.Application.ViewModels.Products;
using Food.Definitions.Exceptions;

namespace Food.Application.Services;

/// <summary>
/// Defines the <see cref="ICartService" />.
/// </summary>
public interface ICartService
{
    /// <summary>
    /// Loads the product cart.
    /// </summary>
    /// <param name="forceReload">If <c>true</c>, forces to ignore any cached data.</param>
    /// <returns>The task to await.</returns>
    Task LoadAsync(bool forceReload = false);

    /// <summary>
    /// Clears any cached cart data, if it exists.
    /// </summary>
    /// <returns>The task to await.</returns>
    /// <exception cref="ServerNotFoundException">If the server to interact with does not exist.</exception>
    /// <exception cref="ServerDownException">If the server is currently down.</exception>
    /// <exception cref="NoConnectionException">If there is no Internet connection.</exception>
    /// <exception cref="CustomOperationFailureException">
    /// If an error, not in the list above, has occurred.
    /// </exception>
    Task ClearCacheAsync();

    /// <summary>
    /// Adds a list of entries to the current cart.
    /// </summary>
    /// <param name="entries">The entries to add.</param>
    /// <returns>The task to await.</returns>
    /// <exception cref="FormatException">If the SKU format is invalid.</exception>
    /// <exception cref="ArgumentException">If the entries list is empty.</exception>
    /// <exception cref="ServerNotFoundException">If the server to interact with does not exist.</exception>
    /// <exception cref="ServerDownException">If the server is currently down.</exception>
    /// <exception cref="NoConnectionException">If there is no Internet connection.</exception>
    /// <exception cref="CustomOperationFailureException">
    /// If an error, not in the list above, has occurred.
    /// </exception>
    Task<(List<ProductViewModel> AddedProducts, List<ProductViewModel> UnavailableProducts)> AddAsync(IEnumerable<ProductViewModel> entries);

    /// <summary>
    /// Updates an entry in the current cart.
    /// </summary>
    /// <param name="entry">The entry to update.</param>
    /// <returns>The task to await.</returns>
    /// <exception cref="FormatException">If the SKU format is invalid.</exception>
    /// <exception cref="ArgumentException">
    /// If the SKU or the product count is invalid.
    /// </exception>
    /// <exception cref="ServerNotFoundException">If the server to interact with does not exist.</exception>
    /// <exception cref="ServerDownException">If the server is currently down.</exception>
    /// <exception cref="NoConnectionException">If there is no Internet connection.</exception>
    /// <exception cref="CustomOperationFailureException">
    /// If an error, not in the list above, has occurred.
    /// </exception>
    Task UpdateAsync(ProductViewModel entry);

    /// <summary>
    /// Removes an entry from the current cart.
    /// </summary>
    /// <param name="entry">The entry to remove.</param>
    /// <exception cref="FormatException">If the SKU format is invalid.</exception>
    /// <exception cref="ArgumentException">
    /// If the SKU or the product count is invalid.
    /// </exception>
    /// <exception cref="ServerNotFoundException">If the server to interact with does not exist.</exception>
    /// <exception cref="ServerDownException">If the server is currently down.</exception>
    /// <exception cref="NoConnectionException">If there is no Internet connection.</exception>
    /// <exception cref="CustomOperationFailureException">
    /// If an error, not in the list above, has occurred.
    /// </exception>
    Task RemoveAsync(ProductViewModel entry);

    /// <summary>
    /// Updates the cart product count manually, without calling an API.
    /// </summary>
    /// <param name="sku">The product SKU.</param>
    /// <param name="count">The new product count.</param>
    /// <param name="insertionIndex">The insertion index if the product is new, otherwise <c>null</c>.</param>
    void UpdateCartProductCount(string sku, int count, int? insertionIndex);

    /// <summary>
    /// Updates the total product count manually, without calling an API.
    /// </summary>
    /// <param name="newCount">The new total product count.</param>
    /// <exception cref="ServerNotFoundException">If the server to interact with does not exist.</exception>
    /// <exception cref="ServerDownException">If the server is currently down.</exception>
    /// <exception cref="NoConnectionException">If there is no Internet connection.</exception>
    /// <exception cref="CustomOperationFailureException">
    /// If an error, not in the list above, has occurred.
    /// </exception>
    void UpdateTotalProductCount(int newCount);

    /// <summary>
    /// Gets a product from the list of cart products.
    /// </summary>
    /// <param name="sku">The SKU of the product to search for.</param>
    /// <returns>The product if found, otherwise <c>null</c>.</returns>
    /// <exception cref="ServerNotFoundException">If the server to interact with does not exist.</exception>
    /// <exception cref="ServerDownException">If the server is currently down.</exception>
    /// <exception cref="NoConnectionException">If there is no Internet connection.</exception>
    /// <exception cref="CustomOperationFailureException">
    /// If an error, not in the list above, has occurred.
    /// </exception>
    ProductViewModel? GetProduct(string sku);

    /// <summary>
    /// Gets the delivery info from the list of cart products.
    /// </summary>
    /// <returns>The delivery info if found, otherwise <c>null</c>.</returns>
    /// <exception cref="ServerNotFoundException">If the server to interact with does not exist.</exception>
    /// <exception cref="ServerDownException">If the server is currently down.</exception>
    /// <exception cref="NoConnectionException">If there is no Internet connection.</exception>
    /// <exception cref="CustomOperationFailureException">
    /// If an error, not in the list above, has occurred.
    /// </exception>
    DeliveryInfoViewModel GetDeliveryInfo();

    /// <summary>
    /// Reloads the products of the local store with latest information from the device.
    /// </summary>
    void ReloadProducts();

    /// <summary>
    /// Adds one or more products to the current cart.
    /// </summary>
    /// <param name="entries">The products to add.</param>
    /// <returns>The task to await.</returns>
    /// <exception cref="FormatException">If the SKU format is invalid.</exception>
    /// <exception cref="ArgumentException">If the entries list is empty.</exception>
    /// <exception cref="ServerNotFoundException">If the server to interact with does not exist.</exception>
    /// <exception cref="ServerDownException">If the server is currently down.</exception>
    /// <exception cref="NoConnectionException">If there is no Internet connection.</exception>
    /// <exception cref="CustomOperationFailureException">
    /// If an error, not in the list above, has occurred.
    /// </exception>
    Task AddAsync(params ProductViewModel[] entries) => AddAsync(entries as IEnumerable<ProductViewModel>);
}
