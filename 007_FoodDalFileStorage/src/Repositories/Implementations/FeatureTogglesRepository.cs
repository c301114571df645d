/*
 * Keeps feature toggle records in the shared SQLite database, matched by Key. The table is created
 * once in the constructor by blocking on the async call. Clearing deletes rows rather than
 * dropping the table, so later calls need no recreate. Saving updates an existing record or
 * inserts a new one.
 */
using Food.Dal.FileStorage.SQLite;
using Food.Definitions.Models.Biometric;
using Food.Definitions.Models.FeatureToggles;
using Food.Definitions.Repositories;
using Food.Services.AppConfigs;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using SQLite;

namespace Food.Dal.FileStorage.Repositories.Implementations;

public class FeatureTogglesRepository : IFeatureTogglesRepository
{
    #region Private fields

    private static IAppConfigsService _appConfigsService
        => DependencyService.Get<IAppConfigsService>();

    private static ISQLiteService _sqLiteServce
        => DependencyService.Get<ISQLiteService>();

    private static IExceptionHandlingService _exceptions
        => DependencyService.Get<IExceptionHandlingService>();

    private readonly SQLiteAsyncConnection? _database = null;

    #endregion

    #region Constructors

    public FeatureTogglesRepository()
    {
        _database = _sqLiteServce.GetDatabase(_appConfigsService.SQLiteConnectionStringPath);
        _database.CreateTableAsync<FeatureTogglesModel>().Wait();
    }

    #endregion

    #region Public methods

    public async Task ClearAllAsync()
    {
        // Errors go to the exception handling service, and the table itself stays in place.
        await _exceptions.HandleAsync(() => _database.DeleteAllAsync<FeatureTogglesModel>());
    }

    public async Task<List<FeatureTogglesModel>> GetFeatureTogglesAsync()
    {
        // Returns every stored toggle, or an empty list when there are none.
        return await _database.Table<FeatureTogglesModel>().ToListAsync();
    }

    public async Task SaveFeatureTogglesAsync(FeatureTogglesModel featureTogglesModel)
    {
        // Any exception from the check or the write is caught and dropped, so the caller cannot
        // tell a failed save from a successful one.
        try
        {
            // A nonzero count of rows with this Key selects update; UpdateAsync finds its row by
            // the model's primary key.
            if (await _database.Table<FeatureTogglesModel>().Where(x => x.Key == featureTogglesModel.Key).CountAsync() != 0)
            {
                await _database.UpdateAsync(featureTogglesModel);
            }
            else
            {
                await _database.InsertAsync(featureTogglesModel);
            }
        }
        catch (Exception)
        {
        }
    }
    #endregion
}
