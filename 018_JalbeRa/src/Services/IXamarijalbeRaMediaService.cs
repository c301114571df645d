/*
 * Captures or picks a photo as an ImageSource; a null result means no image was obtained.
 */
using Microsoft.Maui.Controls;
using Microsoft.Maui.Media;
using System.Threading.Tasks;

namespace JalbeRa.Services {
    public interface IXamarijalbeRaMediaService {
        Task<ImageSource?> CapturePhotoAsync();
        Task<ImageSource?> PickPhotoAsync();
    }
}
