/*
 * Persists BiometricUserModel records by Id in the shared SQLite database. The constructor blocks
 * until the table exists, so the later reads, upserts and deletes can assume it. All of these run
 * asynchronously on the same connection.
 */
using Food.Dal.FileStorage.SQLite;
using Food.Definitions.Models.Biometric;
using Food.Definitions.Repositories;
using Food.Services.AppConfigs;
using Microsoft.Maui.Controls;
using SQLite;

namespace Food.Dal.FileStorage.Repositories.Implementations;

public class BiometricUserRepository : IBiometricUserRepository
{
	#region Private fields

	private static IAppConfigsService _appConfigsService
		=> DependencyService.Get<IAppConfigsService>();

	private static ISQLiteService _sqLiteServce
		=> DependencyService.Get<ISQLiteService>();

	private readonly SQLiteAsyncConnection? _database = null;

	#endregion

	#region Constructors

	public BiometricUserRepository()
	{
		_database = _sqLiteServce.GetDatabase(_appConfigsService.SQLiteConnectionStringPath);
		// Wait blocks the constructing thread; a failure here surfaces as an AggregateException.
		_database.CreateTableAsync<BiometricUserModel>().Wait();
	}

	#endregion

	#region Public methods

	public async Task<BiometricUserModel?> GetAsync(string id)
	{
		var biometricUser = await _database.Table<BiometricUserModel>()
			.Where(x => x.Id == id)
			.FirstOrDefaultAsync();
		return biometricUser;
	}

	public async Task SaveAsync(BiometricUserModel profile)
	{

		// A count of rows with the same Id chooses UpdateAsync or InsertAsync; the check and the
		// write are separate calls.
		if (await _database.Table<BiometricUserModel>().Where(x => x.Id == profile.Id).CountAsync() != 0)
		{
			await _database.UpdateAsync(profile);
		}
		else
		{
			await _database.InsertAsync(profile);
		}
	}

	public async Task DeleteAsync(string id)
	{
		// An unknown id deletes nothing and returns normally.
		await _database.Table<BiometricUserModel>().Where(x => x.Id == id).DeleteAsync();
	}
	#endregion
}
