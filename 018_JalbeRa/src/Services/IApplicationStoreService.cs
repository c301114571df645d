/*
 * Declares one async call that opens an app or its store entry.
 */
using System.Threading.Tasks;

namespace JalbeRa.Services;

public interface IApplicationStoreService
{
    Task OpenApplicationOrStoreAsync(string packageName, string appId);
}
