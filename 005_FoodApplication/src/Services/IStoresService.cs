using Food.Definitions.Models.Stores;

namespace Food.Application.Services;

/// <summary>
/// Interface IStoresService
/// </summary>
public interface IStoresService
{
    /// <summary>
    /// Stores are keyed by store id.
    /// </summary>
    Task<IReadOnlyDictionary<long, StoreModel>> GetStoresAsync();
    Task<StoreModel> GetStoreAsync(long storeId);

    /// <summary>
    /// Returns stores that match the text input.
    /// </summary>
    Task<List<StoreModel>> SearchStoresAsync(string input);

    Task ClearDataAsync();

    /// <summary>
    /// Updates the context default user store data.
    /// </summary>
    Task SetContextStoreAsync(long storeId);

    /// <summary>
    /// Special hours for one store, on top of its usual schedule.
    /// </summary>
    Task<List<StoreSpecialScheduleModel>> GetStoreSpecialSchedules(long storeId);

    Task LoadAsync();

    /// <summary>
    /// Handles the store change in the application, clearing old store data locally
    /// and create a new store specific cart.
    /// </summary>
    /// <returns>Task.</returns>
    Task HandleStoreChange();
}
