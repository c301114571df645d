/*
 * Adapter that forwards every IXamarijalbeRaShareService overload to MAUI's Share.RequestAsync. It
 * covers plain text, text with a title, and text, single-file and multi-file share requests.
 */
using Microsoft.Maui.ApplicationModel.DataTransfer;
using JalbeRa.Services.Xamarin.Essentials;
using System.Threading.Tasks;

namespace JalbeRa.Services.Implementations
{
    public class XamarijalbeRaShareService : IXamarijalbeRaShareService
    {
        public Task RequestAsync(string text) => Share.RequestAsync(text);
        public Task RequestAsync(string text, string title) => Share.RequestAsync(text, title);
        public Task RequestAsync(ShareTextRequest request) => Share.RequestAsync(request);
        public Task RequestAsync(ShareFileRequest request) => Share.RequestAsync(request);
        public Task RequestAsync(ShareMultipleFilesRequest request) => Share.RequestAsync(request);
    }
}
