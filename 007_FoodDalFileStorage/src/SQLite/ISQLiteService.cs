/*
 * Contract for obtaining the SQLite async connection for a given database path.
 */
using System.Diagnostics.CodeAnalysis;
using SQLite;

namespace Food.Dal.FileStorage.SQLite;

[SuppressMessage("", "CA1050:Declare types in namespaces.")]
public interface ISQLiteService
{
	SQLiteAsyncConnection GetDatabase(string databasePath);
}
