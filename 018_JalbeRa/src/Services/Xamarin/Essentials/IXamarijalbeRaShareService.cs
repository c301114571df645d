/*
 * Shows the platform share UI for plain text, for text with a title, or for a MAUI text, file or
 * multi-file share request.
 */
using Microsoft.Maui.ApplicationModel.DataTransfer;
using System.Threading.Tasks;

namespace JalbeRa.Services.Xamarin.Essentials {
    public interface IXamarijalbeRaShareService {
        Task RequestAsync(string text);
        Task RequestAsync(string text, string title);
        Task RequestAsync(ShareTextRequest request);
        Task RequestAsync(ShareFileRequest request);
        Task RequestAsync(ShareMultipleFilesRequest request);
    }
}
