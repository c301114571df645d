/*
 * Scans one-dimensional barcodes with the ZXing camera reader and passes the first detected code
 * to subscribers of CodeScanned. When a subscriber's result asks for it, the view then pops
 * itself. Each appearance sets the reader options and increments the shared
 * App.LockFullscreenBarCode counter, and each disappearance decrements it, so the two calls stay
 * paired. Scan handling and the manual-entry button both run under UseLockAsync. The back button,
 * the manual-entry button and a scan that requests navigation all leave through
 * HandlePopViewAsync.
 */
using System;
using System.Linq;
using System.Linq.Expressions;
using System.Threading.Tasks;
using Food.Application.Caches;
using Food.Application.Services;
using Food.Resources;
using Food.Views.AccountViews;
using Microsoft.Maui.Controls;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using ZXing.Net.Maui;

namespace Food.Views.AccountViews
{
    public partial class ScanCardCodeBarView : CustomContentView
    {
        public ScanCardCodeBarView()
        {
            InitializeComponent();
            // Binding the view to itself lets its bindings resolve against its own properties,
            // such as CornersImage.
            BindingContext = this;
        }

        public override bool OnBackButtonPressed()
        {
            HandleException(async () => await HandlePopViewAsync(true));
            // Returning true marks the back press as handled, so only the pop started through
            // HandlePopViewAsync takes place.
            return true;
        }

        protected override Task OnCustomAppearing()
        {
            HandleException(() =>
            {
                // The options are applied again on every appearance: only one-dimensional formats,
                // with auto-rotation, and a single result per detection.
                ZXingCameraBarcodeReaderView.Options = new BarcodeReaderOptions
                {
                    Formats = BarcodeFormats.OneDimensional,
                    AutoRotate = true,
                    Multiple = false
                };

                // Paired with the Decrement in OnCustomDisappearing; a skipped decrement would
                // leave the counter raised after the view is gone.
                App.LockFullscreenBarCode.Increment();

                _trackingService.TrackLoyaltyCardScanPage(GetType());
            });
            return Task.CompletedTask;
        }

        protected override Task OnCustomDisappearing()
        {
            HandleException(() =>
            {
                App.LockFullscreenBarCode.Decrement();
            });
            return Task.CompletedTask;
        }

        #region Fields, Properties

        /// <summary>
        /// Each access resolves the service from DependencyService again instead of storing it.
        /// </summary>
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();
        private static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

        public static readonly BindableProperty CornersImageProperty = BindableProperty.Create(
            propertyName: nameof(CornersImage),
            returnType: typeof(string),
            declaringType: typeof(ScanCardCodeBarView),
            defaultBindingMode: BindingMode.OneWay,
            defaultValueCreator: _ => Food.Resources.StaticResource.Shape_BarCodeOverlayCorners);
        /// <summary>
        /// Holds the overlay corners image, which switches to the success variant while a detection
        /// is being handled.
        /// </summary>
        public string CornersImage
        {
            get => (string)GetValue(CornersImageProperty);
            set => SetValue(CornersImageProperty, value);
        }

        #endregion Fields, Properties

        #region Events

        private async void TypeNumberButton_Clicked(object sender, EventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () => await HandlePopViewAsync(true));
            });
        }

        public event AsyncHandler<CancellableEvent<BarcodeResult>> CodeScanned;
        protected async void CameraBarcodeReaderView_BarcodesDetected(object sender, BarcodeDetectionEventArgs e)
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    try
                    {
                        CornersImage = Food.Resources.StaticResource.Shape_BarCodeOverlayCorners_Success;

                        // The delay starts before subscribers run, so the pop waits only for
                        // whatever remains of 250 ms; for example, a 100 ms handler leaves 150 ms
                        // to wait.
                        var delayTask = Task.Delay(TimeSpan.FromMilliseconds(250));
                        // Only the first result is used, matching Multiple = false in the reader
                        // options.
                        var result = e.Results.First();
                        // The flag returned by the subscribers decides whether the view pops.
                        var navigateToPopup = await CodeScanned.InvokeCancellableAsync((result));

                        if (navigateToPopup)
                        {
                            await delayTask;
                            await _threadService.InvokeOnMainThreadAsync(async () => await HandlePopViewAsync(true));
                        }
                    }
                    finally
                    {
                        // The finally block restores the default corners whether the handler pops,
                        // declines or throws.
                        CornersImage = Food.Resources.StaticResource.Shape_BarCodeOverlayCorners;
                    }
                });
            });
        }

        #endregion Events

        private async Task HandlePopViewAsync(bool animated = false)
        {
            await HandleExceptionAsync(async () =>
            {
                // The inner navigation stack is used when one is set; otherwise the page's own
                // Navigation is popped on the main thread.
                if (InnerNavigation is not null)
                    await InnerNavigation.PopAsync(animated);
                else
                    await UseMainThreadAsync(async () => await Navigation.PopAsync(animated));
            });
        }
    }
}
