/*
 * Stores string values securely by key, with async set and get and a synchronous remove that
 * reports its outcome as a bool.
 */
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Authentication;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    public interface IXamarijalbeRaSecureStorageService {
        bool Remove(string key);
        Task SetAsync(string key, string value);
        Task<string> GetAsync(string key);
    }
}
