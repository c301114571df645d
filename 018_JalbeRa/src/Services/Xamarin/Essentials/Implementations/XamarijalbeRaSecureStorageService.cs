/*
 * Passes each call straight to MAUI SecureStorage, letting callers read, write and remove string
 * values by key through the interface.
 */
using Microsoft.Maui.Storage;
using System.Threading.Tasks;

namespace JalbeRa.Services.Xamarin.Essentials.Implementations
{
    public class XamarijalbeRaSecureStorageService : IXamarijalbeRaSecureStorageService
    {
        public Task<string> GetAsync(string key) => SecureStorage.GetAsync(key);

        public bool Remove(string key) => SecureStorage.Remove(key);

        public Task SetAsync(string key, string value) => SecureStorage.SetAsync(key, value);
    }
}
