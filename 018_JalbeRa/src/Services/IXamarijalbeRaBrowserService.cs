using Microsoft.Maui.ApplicationModel;
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    /// <summary>
    /// Wraps the MAUI Browser API so callers can be tested without launching a real browser.
    /// </summary>
    public interface IXamarijalbeRaBrowserService {
        /// <summary>
        /// Opens the given Uri in the Browser.
        /// </summary>
        /// <param name="uri">Uri to open.</param>
        Task OpenAsync(string uri, BrowserLaunchMode launchMode=BrowserLaunchMode.SystemPreferred);
        /// <summary>
        /// Opens the given Uri in the Browser.
        /// </summary>
        /// <param name="uri">Uri to open.</param>
        Task OpenAsync(Uri uri, BrowserLaunchMode launchMode = BrowserLaunchMode.SystemPreferred);
    }
}
