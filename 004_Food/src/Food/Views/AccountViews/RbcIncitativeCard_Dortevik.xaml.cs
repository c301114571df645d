/*
 * Account card that reports analytics through a tracking service: a display event on appearing,
 * click and subscription events from its discover button, and a close event before hiding itself
 * from its close button.
 */
using Food.Application.Services;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using System;
using System.Threading.Tasks;
using Color = Microsoft.Maui.Graphics.Color;

namespace Food.Views.AccountViews
{
    [XamlCompilation(XamlCompilationOptions.Compile)]
    public partial class RbcIncitativeCard_Dortevik : CustomContentView
    {
        /// <summary>
        /// Expression-bodied, so the global instance is looked up from DependencyService on every
        /// access rather than cached.
        /// </summary>
        static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>(DependencyFetchTarget.GlobalInstance);

        public RbcIncitativeCard_Dortevik()
        {
            InitializeComponent();
            // Binds the XAML Container to this view so its bindings read this card's own
            // properties.
            Container.BindingContext = this;
        }
        protected override Task OnCustomAppearing()
        {
            HandleException(() =>
            {
                // Passes the current IsVisible value so the display event also carries the card's
                // visibility at that moment.
                _trackingService.TrackMessageContextualDisplayed(GetType(), AccountTextResource.RbcIncitativeCard_Message, _firstTimeForInstance, IsVisible);
            });

            return base.OnCustomAppearing();
        }
        async Task DiscoverButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                _trackingService.TrackMessageContextualClicked(GetType(), AccountTextResource.RbcIncitativeCard_Message);
                _trackingService.TrackRbcCardSubscription(GetType());

            });
        }
        void CloseButton_Clicked(object sender, EventArgs e)
        {
            UseLock(() =>
            {
                _trackingService.TrackMessageContextualClosed(GetType(), AccountTextResource.RbcIncitativeCard_Message);
                // Hides the card only after the close event has been tracked.
                IsVisible = false;
            });
        }
    }
}
