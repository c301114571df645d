using System.Diagnostics.CodeAnalysis;
using SQLite;

namespace Food.Dal.FileStorage.SQLite;

[SuppressMessage("", "CA1050:Declare types in namespaces.")]
public class SQLiteService : ISQLiteService
{
	#region Private fields

	/// <summary>
	/// Created lazily and shared by every repository that asks for it.
	/// </summary>
	private SQLiteAsyncConnection? _database = null;

	#endregion

	/// <summary>
	/// The first call fixes the path; later calls return that same connection whatever path they
	/// pass.
	/// </summary>
	public SQLiteAsyncConnection GetDatabase(string databasePath)
	{
		if (_database == null)
			_database = new SQLiteAsyncConnection(databasePath);

		return _database;
	}
}
