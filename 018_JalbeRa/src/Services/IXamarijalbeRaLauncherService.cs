/*
 * Opens a URI, given as a string or a Uri, or an OpenFileRequest, through the platform launcher.
 */
using Microsoft.Maui.ApplicationModel;
using System;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    public interface IXamarijalbeRaLauncherService {
        Task OpenAsync(string uri);
        Task OpenAsync(Uri uri);
        Task OpenAsync(OpenFileRequest request);
    }
}
