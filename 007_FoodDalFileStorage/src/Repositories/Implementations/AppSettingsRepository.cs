/*
 * Stores boolean app settings in a SQLite table of BooleanValue rows, keyed by the enum member
 * name. The connection comes from the shared SQLite service at construction. Each read and write
 * creates the table first, because ClearAllAsync drops the table rather than emptying it. Writes
 * replace any row with the same key and stamp it with the current UTC time.
 */
using System.Diagnostics.CodeAnalysis;
using Food.Dal.FileStorage.SQLite;
using Food.Definitions.Enums;
using Food.Definitions.Repositories;
using Food.Services.AppConfigs;
using Microsoft.Maui.Controls;
using JalbeRa.Services;
using SQLite;

namespace Food.Dal.FileStorage.Repositories.Implementations;

public class AppSettingsRepository : IAppSettingsRepository
{
	#region Private fields

	/// <summary>
	/// Resolved through DependencyService on each access rather than held in a field.
	/// </summary>
	private static IAppConfigsService _config
		=> DependencyService.Get<IAppConfigsService>();

	private static ISQLiteService _sqlite
		=> DependencyService.Get<ISQLiteService>();

	private static IExceptionHandlingService _exceptions
		=> DependencyService.Get<IExceptionHandlingService>();

	private readonly SQLiteAsyncConnection? _database = null;

	#endregion

	#region Contructors

	public AppSettingsRepository()
	{
		// Only the connection is taken here; the table is created on each call instead.
		_database = _sqlite.GetDatabase(_config.SQLiteConnectionStringPath);
	}

	#endregion

	#region Public methods

	public async Task ClearAllAsync()
	{
		// The drop runs through the exception handling service; a later Get or Set recreates the
		// table.
		await _exceptions.HandleAsync(() => _database.DropTableAsync<BooleanValue>());
	}

	public async Task<bool?> GetAsync(BoolAppSettingEnum key)
	{
		await _database.CreateTableAsync<BooleanValue>();

		// The stored key is the enum member's name, so renaming a member leaves its old row
		// unreachable. No matching row gives a null result.
		var keyName = Enum.GetName(typeof(BoolAppSettingEnum), key);
		var entry = await _database.Table<BooleanValue>().FirstOrDefaultAsync(x => x.Key == keyName);
		return entry?.Value;
	}

	public async Task SetAsync(BoolAppSettingEnum key, bool value = true)
	{
		await _database.CreateTableAsync<BooleanValue>();
		await _database.RunInTransactionAsync(transaction =>
		{
			// InsertOrReplace matches on the Key primary key, so setting one key twice leaves a
			// single row with the latest value and timestamp.
			transaction.InsertOrReplace(new BooleanValue(key, value));
		});
	}

	#endregion

	/// <summary>
	/// No Table attribute is given, so sqlite-net uses the class name as the table name.
	/// </summary>
	[SuppressMessage("", "CA1050:Declare types in namespaces")]
	private class BooleanValue
	{
		#region Public properties

		[PrimaryKey]
		public string? Key { get; set; }
		public bool Value { get; set; }
		public DateTime Timestamp { get; set; }

		#endregion

		#region Constructors

		/// <summary>
		/// sqlite-net needs this parameterless constructor to build rows it reads.
		/// </summary>
		public BooleanValue()
		{
		}

		public BooleanValue(BoolAppSettingEnum key, bool value)
		{
			Key = Enum.GetName(typeof(BoolAppSettingEnum), key);
			Value = value;
			Timestamp = DateTime.UtcNow;
		}

		/// <summary>
		/// Stores the key string exactly as given, unlike the enum overload.
		/// </summary>
		public BooleanValue(string key, bool value)
		{
			Key = key;
			Value = value;
			Timestamp = DateTime.UtcNow;
		}

		#endregion
	}
}
