/*
 * Holds a single current user in the shared SQLite database. Saving replaces whatever row is
 * there, reading returns the first row or an empty model, and deleting empties the table. The
 * table is created synchronously in the constructor.
 */
using Food.Dal.FileStorage.SQLite;
using Food.Definitions.Models.Account;
using Food.Definitions.Repositories;
using Food.Services.AppConfigs;
using Microsoft.Maui.Controls;
using SQLite;

namespace Food.Dal.FileStorage.Repositories.Implementations;

public class UserRepository : IUserRepository
{
    private readonly SQLiteAsyncConnection? _database;

    #region Private fields

    private static IAppConfigsService _appConfigsService
        => DependencyService.Get<IAppConfigsService>();

    private static ISQLiteService _sqlite
        => DependencyService.Get<ISQLiteService>();

    #endregion

    #region Constructors

    public UserRepository()
    {
        _database = _sqlite.GetDatabase(_appConfigsService.SQLiteConnectionStringPath);
        _database.CreateTableAsync<UserModel>().Wait();
    }

    #endregion

    #region Public methods

    public async Task<UserModel> GetAsync()
    {
        var userModel = await _database.Table<UserModel>().FirstOrDefaultAsync();
        // With no stored user, a new UserModel is returned instead of null.
        return userModel ?? new UserModel();
    }

    public async Task SaveAsync(UserModel userModel)
    {
        // Both steps run in one transaction, so an insert that throws also rolls back the delete
        // and keeps the old user.
        await _database.RunInTransactionAsync(transaction =>
        {
            transaction.DeleteAll<UserModel>();
            transaction.Insert(userModel);
        });
    }


    public async Task DeleteAsync()
    {
        await _database.DeleteAllAsync<UserModel>();
    }

    #endregion
}
