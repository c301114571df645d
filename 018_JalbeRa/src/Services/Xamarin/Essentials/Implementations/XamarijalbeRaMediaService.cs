/*
 * Lets the user take or pick a photo and returns it as an ImageSource, or null when nothing was
 * chosen or no photo could be obtained. Both public methods run the picker on the main thread
 * through IThreadService and hand the FileResult to LoadPhotoAsync, which buffers the file in
 * memory.
 */
using JalbeRa.Services;
using System;
using System.IO;
using System.Threading.Tasks;
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Media;
using Microsoft.Maui.Storage;

namespace JalbeRa.Services.Xamarin.Essentials.Implementations
{
    public class XamarijalbeRaMediaService : IXamarijalbeRaMediaService
    {
        protected static IThreadService _threadService => DependencyService.Get<IThreadService>();
        protected static IReportingErrorService _reportingErrorService => DependencyService.Get<IReportingErrorService>();

        public async Task<ImageSource> CapturePhotoAsync()
        {
            // The outer Task.Run starts the work on the thread pool, and the picker call itself is
            // then marshalled onto the main thread.
            return await Task.Run(async () => await _threadService.InvokeOnMainThreadAsync(async () => {
                try
                {
                    var result = await MediaPicker.CapturePhotoAsync();
                    return await LoadPhotoAsync(result);
                }
                catch (FeatureNotSupportedException)
                {
                    // Missing device support or a denied permission returns null without
                    // reporting; any other error is reported first.
                    return null;
                }
                catch (PermissionException)
                {
                    return null;
                }
                catch (Exception ex)
                {
                    _reportingErrorService.ReportAsync(ex);
                    return null;
                }
            }));
        }

        public async Task<ImageSource> PickPhotoAsync()
        {
            return await Task.Run(async () => await _threadService.InvokeOnMainThreadAsync(async () => {
                try
                {
                    var result = await MediaPicker.PickPhotoAsync();
                    return await LoadPhotoAsync(result);
                }
                catch (FeatureNotSupportedException)
                {
                    return null;
                }
                catch (PermissionException)
                {
                    return null;
                }
                catch (Exception ex)
                {
                    _reportingErrorService.ReportAsync(ex);
                    return null;
                }
            }));
        }

        private async Task<ImageSource> LoadPhotoAsync(FileResult photo)
        {
            // The picker returns null when the user cancels.
            if (photo is null)
                return null;

            using var stream = await photo.OpenReadAsync();

            // The file stream is disposed when this method returns, so its bytes are copied into
            // memory first.
            var memoryStream = new MemoryStream();
            await stream.CopyToAsync(memoryStream);
            memoryStream.Position = 0;

            // Each call of the factory gets a new MemoryStream over a copy of the buffer, so the
            // image can be loaded more than once.
            return ImageSource.FromStream(() => new MemoryStream(memoryStream.ToArray()));
        }
    }
}
