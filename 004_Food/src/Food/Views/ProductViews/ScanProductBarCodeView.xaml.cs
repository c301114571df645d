/*
 * Reads one-dimensional barcodes from the camera, looks up each scanned value as a product and
 * shows the result in a ProductScanResultDrawer pushed modally onto InnerNavigation. Appearing
 * configures the reader and increments App.LockFullscreenBarCode, and disappearing decrements it
 * and closes drawers, so these two calls have to stay paired. Detection events share
 * _currentBarCodeValue to ignore repeats of the same code. Lookups, navigation and drawer closing
 * run inside UseLockAsync, and every handler is wrapped in HandleException or
 * HandleExceptionAsync.
 */
using Food.Application.Services;
using Food.Application.UseCases.Products;
using Food.Application.ViewModels.Products;
using Food.Components;
using Food.Definitions.Repositories;
using Food.Resources;
using Food.Services;
using JalbeRa.Controls;
using ZXing.Net.Maui;

namespace Food.Views.ProductViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class ScanProductBarCodeView : CustomContentView
{
    /// <summary>
    /// These services are resolved from DependencyService on every access, not cached in a field.
    /// </summary>
    static IGetProductByBarCode _getProductByBarCode => DependencyService.Get<IGetProductByBarCode>();
    static IUserSettingsRepository _userSettings => DependencyService.Get<IUserSettingsRepository>();
    static IFirebaseTrackingService _trackingService => DependencyService.Get<IFirebaseTrackingService>();

    // Last handled scan value
    string _currentBarCodeValue = string.Empty;

    public ScanProductBarCodeView()
	{
		InitializeComponent();

        // The view is its own binding context, so the XAML can bind to CornersImage.
        BindingContext = this;
	}

    protected override Task OnCustomAppearing()
    {
        HandleException(() =>
        {
            // Only one-dimensional formats are read, and Multiple is false, so the detection
            // handler uses just the first result.
            ZXingCameraBarcodeReaderView.Options = new BarcodeReaderOptions
            {
                Formats = BarcodeFormats.OneDimensional,
                AutoRotate = true,
                Multiple = false,
            };

            // Paired with the Decrement in OnCustomDisappearing.
            App.LockFullscreenBarCode.Increment();

            _trackingService.TrackSearchScanBarcodePage(GetType());
        });

        return Task.CompletedTask;
    }

    protected async override Task OnCustomDisappearing()
    {
        await HandleExceptionAsync(async () =>
        {
            App.LockFullscreenBarCode.Decrement();

            await CloseAllDrawers();
        });
    }

    public string CornersImage
    {
        get => (string)GetValue(CornersImageProperty);
        set => SetValue(CornersImageProperty, value);
    }

    protected async void ZXingBarcodeReaderView_BarcodesDetected(object sender, BarcodeDetectionEventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // Only search if there is no known scan result (opening or already open), or the scan value has changed
            var scanResult = e.Results.First().Value;
            // The scan is skipped when the value matches the last one and either a result drawer
            // is open or this view is not on top of CurrentStack. For example, rescanning the same
            // code after its drawer closed, while this view is on top, searches again.
            if (scanResult == _currentBarCodeValue
                && (InnerNavigation.ModalStack.OfType<ProductScanResultDrawer>().Any()
                || (!InnerNavigation.ModalStack.OfType<ProductScanResultDrawer>().Any() && InnerNavigation.CurrentStack.LastOrDefault() != this)))
            {
                return;
            }

            // Show the success mode of the background shape for a short period of time, followed by the default version
            HandleExceptionAsync(async () =>
            {
                CornersImage = StaticResource.Shape_BarCodeOverlayCorners_Success;

                await Task.Delay(TimeSpan.FromMilliseconds(250));

                CornersImage = StaticResource.Shape_BarCodeOverlayCorners;
            });

            // Handle scan
            await UseLockAsync(async () =>
            {
                // Search scan result
                _currentBarCodeValue = scanResult;

                var product = await _getProductByBarCode.ExecuteAsync(scanResult);

                _trackingService.TrackScanProduct(GetType(), scanResult, product);

                if (product != null)
                {
                    // Saving the sku runs on the thread pool while the drawer swap runs on the
                    // main thread. Task.WhenAll waits for both before the lock is released.
                    var tasks = new[]
                    {
                        Task.Run(async () =>
                        {
                            // Store sku as recently scanned
                            await HandleExceptionAsync(async () => await _userSettings.StoreRecentlyScannedProductSkuAsync(product.Sku));
                        }),

                        HandleExceptionAsync(async () =>
                        {
                            _trackingService.TrackProductScanFoundPage(GetType());

                            await _threadService.InvokeOnMainThreadAsync(async () =>
                            {
                                // Close all open drawers
                                await CloseAllDrawers();

                                // Push new drawer
                                await InnerNavigation.PushModalAsync(new ProductScanResultDrawer(product));
                            });
                        })
                    };

                    await Task.WhenAll(tasks);
                }
                else
                {
                    // When no product is found, a drawer is still pushed, passing null, and open
                    // drawers are not closed first.
                    await _threadService.InvokeOnMainThreadAsync(async () => await InnerNavigation.PushModalAsync(new ProductScanResultDrawer(product)));
                }
            });
        });
    }

    /// <summary>
    /// Pushes the recently scanned page without animation.
    /// </summary>
    private async void RecentlyScannedButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // Lock UI
            await UseLockAsync(async () =>
            {
                // Navigate to recently scanned page
                await InnerNavigation.PushAsync(new RecentlyScannedProductsView(), false);
            });
        });
    }

    private async void ScannerRegionButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // Lock UI
            await UseLockAsync(async () =>
            {
                // Close all sheets
                foreach (var openSheet in InnerNavigation.ModalStack.OfType<ProductScanResultDrawer>().ToList())
                {
                    await openSheet.CloseAsync();
                }
            });
        });
    }

    /// <summary>
    /// Closes all currently open drawers
    /// </summary>
    async Task CloseAllDrawers()
    {
        // Get as list to modify underlying collection
        var drawers = InnerNavigation.ModalStack.OfType<ProductScanResultDrawer>().ToList();

        foreach (var drawer in drawers)
        {
            await drawer.CloseAsync();
        }
    }

    /// <summary>
    /// The default value is the plain corners shape, which the success flash in the detection
    /// handler returns to after 250 ms.
    /// </summary>
    static readonly BindableProperty CornersImageProperty = BindableProperty.Create(nameof(CornersImage), typeof(string), typeof(ScanProductBarCodeView), StaticResource.Shape_BarCodeOverlayCorners, defaultBindingMode: BindingMode.OneWay);
}
