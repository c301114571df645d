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
	/// pass. The folder of the path is made when it does not exist yet (a new machine's
	/// application data folder).
	/// </summary>
	public SQLiteAsyncConnection GetDatabase(string databasePath)
	{
		if (_database == null)
		{
			Directory.CreateDirectory(Path.GetDirectoryName(databasePath)!);
			_database = new SQLiteAsyncConnection(databasePath);
		}

		return _database;
	}
}
