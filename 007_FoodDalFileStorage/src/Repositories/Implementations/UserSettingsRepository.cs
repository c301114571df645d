/*
 * Stores per-user settings keyed by user id, plus a list of recently scanned product SKUs, in the
 * shared SQLite database. Each method creates its table before use, because ClearAllAsync drops
 * both tables. The constructor subscribes to the sign-out event, so the scanned-SKU list is
 * emptied when a user signs out. Failures during that clearing are passed to the exception
 * handling service.
 */
using Food.Dal.FileStorage.SQLite;
using Food.Definitions.Models.Account;
using Food.Definitions.Repositories;
using Food.Services.AppConfigs;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Services;
using SQLite;

namespace Food.Dal.FileStorage.Repositories.Implementations;

public class UserSettingsRepository : IUserSettingsRepository
{
	/// <summary>
	/// Upper bound on the rows that GetRecentlyScannedProductSkusAsync returns.
	/// </summary>
	private const int ResultsCount = 10;

	#region Private fields

	private static IExceptionHandlingService _exceptions
		=> DependencyService.Get<IExceptionHandlingService>();

	private static IAppConfigsService _appConfigsService
		=> DependencyService.Get<IAppConfigsService>();

	private static ISQLiteService _sqlite
		=> DependencyService.Get<ISQLiteService>();

	private static IEventsService _events
		=> DependencyService.Get<IEventsService>();

	private readonly SQLiteAsyncConnection? _database;

	#endregion

	#region Constructors

	public UserSettingsRepository()
	{
		_database = _sqlite.GetDatabase(_appConfigsService.SQLiteConnectionStringPath);
		// Each constructed instance subscribes its own async handler to the sign-out event.
		_events.OnUserSignedOut += async () =>
			{
				await _exceptions.HandleAsync(async () =>
					{
						await ClearRecentlyScannedProductSkusAsync();
					}
				);
			}
		;
	}

	#endregion

	#region Public methods

	public async Task ClearAllAsync()
	{
		// Each drop goes through the exception handling service on its own, and the tables are
		// recreated by later calls.
		await _exceptions.HandleAsync(() => _database.DropTableAsync<UserSettingsDbModel>());
		await _exceptions.HandleAsync(() => _database.DropTableAsync<RecentlyScannedProductModel>());
	}

	public async Task<UserSettingsModel?> GetUserSettingsAsync(Guid userId)
	{
		await _database.CreateTableAsync<UserSettingsDbModel>();

		var dbResult = await _database.Table<UserSettingsDbModel>().FirstOrDefaultAsync(x => x.UserId == userId);
		// Returns null when the user has no stored row; otherwise the row is mapped back to the
		// business model.
		return dbResult?.ToBusiness();
	}

	public async Task SaveUserSettingsAsync(UserSettingsModel userSettingsModel)
	{
		await _database.CreateTableAsync<UserSettingsDbModel>();
		await _database.RunInTransactionAsync(transaction =>
		{
			// Only UserId and Language are copied. InsertOrReplace on the UserId primary key
			// overwrites that user's existing row.
			transaction.InsertOrReplace(new UserSettingsDbModel
			{
				UserId = userSettingsModel.UserId,
				Language = userSettingsModel.Language
			});
		});
	}

	public async Task StoreRecentlyScannedProductSkuAsync(string sku)
	{
		await _database.CreateTableAsync<RecentlyScannedProductModel>();
		await _database.RunInTransactionAsync(transaction =>
		{
			// Removes any row for this SKU by primary key, then writes a fresh row with a new
			// timestamp, so a repeated scan moves the SKU to the top.
			transaction.Delete<RecentlyScannedProductModel>(sku);
			transaction.InsertOrReplace(new RecentlyScannedProductModel(sku));
		});
	}

	public async Task<List<(string sku, DateTime timestamp)>> GetRecentlyScannedProductSkusAsync()
	{
		await _database.CreateTableAsync<RecentlyScannedProductModel>();

		// Table and column names come from nameof and match the attributes below. Rows are ordered
		// newest first and capped at ResultsCount. Example: scanning A, then B, then A returns A,
		// B, because A's row was rewritten with the later timestamp.
		var query = @$"select * from {nameof(RecentlyScannedProductModel)}
                        order by {nameof(RecentlyScannedProductModel.Timestamp)} desc
                        limit {ResultsCount};";

		var results = await _database.DeferredQueryAsync<RecentlyScannedProductModel>(query);
		// Sku is the primary key, so the rows are already distinct; a null result becomes an empty
		// list.
		var distinctSkus = results
			?.Select(x => (x.Sku, x.Timestamp))
			.ToList()
			?? new List<(string sku, DateTime timestamp)>(0);

		return distinctSkus;
	}

	public async Task ClearRecentlyScannedProductSkusAsync()
	{
		await _database.CreateTableAsync<RecentlyScannedProductModel>();
		await _database.RunInTransactionAsync(transaction =>
		{
			transaction.DeleteAll<RecentlyScannedProductModel>();
		});
	}

	#endregion

	/// <summary>
	/// Maps to the table named UserSettingsModel, with columns id and language, rather than to the
	/// class name.
	/// </summary>
	[Table("UserSettingsModel")]
	private class UserSettingsDbModel
	{
		#region Public properties

		[PrimaryKey]
		[Column("id")]
		public Guid UserId { get; set; }

		[Column("language")]
		public LanguageEnum Language { get; set; }

		#endregion

		#region Public methods

		public UserSettingsModel ToBusiness()
		{
			return new UserSettingsModel
			{
				UserId = UserId,
				Language = Language
			};
		}

		#endregion
	}

	[Table(nameof(RecentlyScannedProductModel))]
	private class RecentlyScannedProductModel
	{
		#region Public properties

		/// <summary>
		/// As the primary key, each SKU has at most one row.
		/// </summary>
		[PrimaryKey]
		public string Sku { get; set; }

		[Column(nameof(Timestamp))]
		public DateTime Timestamp { get; set; }

		#endregion

		#region Constructors

		public RecentlyScannedProductModel()
		{

		}

		/// <summary>
		/// The UTC timestamp set here drives the newest-first ordering of the recent list.
		/// </summary>
		public RecentlyScannedProductModel(string sku)
		{
			Sku = sku;
			Timestamp = DateTime.UtcNow;
		}

		#endregion
	}
}
