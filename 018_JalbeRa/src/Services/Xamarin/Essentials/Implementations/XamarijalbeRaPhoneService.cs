#if IOS || ANDROID
using Microsoft.Maui.ApplicationModel.Communication;
#endif

namespace JalbeRa.Services.Xamarin.Essentials.Implementations
{
    public class XamarijalbeRaPhoneService : IXamarijalbeRaPhoneService
    {
        public void Open(string number)
        {
#if IOS || ANDROID
            PhoneDialer.Open(number);
#endif
        }
    }
}
