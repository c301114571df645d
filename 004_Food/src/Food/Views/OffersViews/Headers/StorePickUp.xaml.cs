/*
 * When the shop-online button is clicked, this records an outbound-link tracking event if a
 * tracking service is set, then opens the configured store pick-up address. The tracking and the
 * browser launch run inside the base view's HandleExceptionAsync and UseLockAsync wrappers. Both
 * services are looked up through DependencyService.
 */
using JalbeRa.Controls;
using JalbeRa.Extensions;
using JalbeRa.Services;
using Food.Definitions.Models.Tracking;
using Food.Services.EnvironmentConfigs;
using System.Diagnostics.CodeAnalysis;

namespace Food.Views.OffersViews.Headers
{
    public partial class StorePickUp : CustomContentView
    {
        #region Properties

        /// <summary>
        /// Resolved again from DependencyService on each access; the ! only silences the nullable
        /// warning and does not check the result.
        /// </summary>
        private static IXamarijalbeRaBrowserService _browser => DependencyService.Get<IXamarijalbeRaBrowserService>()!;

        private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>()!;

        #endregion

        #region Constructors

        public StorePickUp()
        {
            InitializeComponent();
        }

        #endregion

        #region Methods

        private async void ShopOnlineButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // With no tracking service the event is skipped, but the browser still opens
                    // below.
                    if (_trackingService != null)
                    {
                        string? outboundLink = "outbound_link";
                        // Both values are cut to 100 characters; link_text is null when the sender
                        // is not a Button or has no text.
                        Dictionary<string, object> properties = new()
                        {
                            { "link_text", (sender as Button)?.Text?.TruncateWithEllipsis(100) },
                            { "outbound_link_url", _env.StorePickUpUri.ToString().TruncateWithEllipsis(100) },
                        };
                        _trackingService.Track(new ActionTrackingModel(GetType(), outboundLink, properties));
                    }

                    // External launch mode hands the address to the system browser rather than an
                    // in-app view.
                    await _browser.OpenAsync(_env.StorePickUpUri, Microsoft.Maui.ApplicationModel.BrowserLaunchMode.External);
                });
            });
        }

        #endregion
    }
}
