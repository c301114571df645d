/*
 * Android wallet support: adding a card formats the pass token into a Google Pay save URL and
 * opens it in the system-preferred browser. The iOS pass-file method throws
 * NotImplementedException, and availability is always reported as true.
 */
using Microsoft.Maui.ApplicationModel;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Devices;
using JalbeRa.Services.Xamarin.Essentials;
using System;

namespace JalbeRa.Services.Implementations
{
    public class WalletService : IWalletService
    {
        private const string AddToWalletUrl = "https://pay.google.com/gp/v/save/{0}";
        private static IXamarijalbeRaBrowserService _browserService => DependencyService.Get<IXamarijalbeRaBrowserService>();

        public void AddCardIOS(byte[] passFile) => throw new NotImplementedException();

        public void AddCardAndroid(string passToken)
        {
            _browserService.OpenAsync(string.Format(AddToWalletUrl, passToken), BrowserLaunchMode.SystemPreferred);
        }

        public bool CheckAvailability() => true;
    }
}
