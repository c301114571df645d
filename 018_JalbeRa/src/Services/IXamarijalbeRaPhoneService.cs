/*
 * Opens the phone dialer with the given number, behind an injectable interface.
 */
using Microsoft.Maui.ApplicationModel.Communication;

namespace JalbeRa.Services {
    public interface IXamarijalbeRaPhoneService {
        void Open(string number);
    }
}
