/*
 * Shows a bottom drawer with the progress of the current order, which opens and closes. When the
 * view appears or a refresh is requested, it fetches the order through IGetOrder, replaces the
 * bound view model on the main thread and shows or hides itself from the model's IsDrawerVisible
 * flag. Only the appearing path also sends a follow-up tracking event. A tap or a vertical pan
 * moves OrderDrawer's TranslationY between 0 and ExpendedHeight and resizes the view to match. The
 * detail buttons push an order-detail web view onto InnerNavigation.
 */
using Food.Application.Services;
using Food.Application.UseCases.NewOffers.OrderProgressDrawer;
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Offers.OrderProgressDrawer;
using Food.Application.ViewModels.Orders;
using Food.Definitions.Enums;
using Food.Definitions.Models.Orders;
using Food.Resources;
using Food.Services;
using Food.Views.WebViews;
using Microsoft.Maui.Layouts;
using Microsoft.Maui.LifecycleEvents;
using JalbeRa.Controls;
using JalbeRa.Interfaces;


namespace Food.Views.OffersViews;

public partial class OrderProgressDrawer : CustomContentView
{
    #region Properties

    static IWebViewService _webviews => DependencyService.Get<IWebViewService>();

    public static readonly BindableProperty OrderProgressDrawerViewModelProperty = BindableProperty.Create(
       propertyName: nameof(OrderProgressDrawerViewModel),
       returnType: typeof(OrderProgressDrawerViewModel),
       declaringType: typeof(OrderProgressDrawer),
       defaultValue: new OrderProgressDrawerViewModel(),
       defaultBindingMode: BindingMode.TwoWay);

    public OrderProgressDrawerViewModel OrderProgressDrawerViewModel
    {
        get => (OrderProgressDrawerViewModel)GetValue(OrderProgressDrawerViewModelProperty);
        set => SetValue(OrderProgressDrawerViewModelProperty, value);
    }

    /// <summary>
    /// Negative because the drawer opens by moving up. With a bottom menu of 80 and a collapsed
    /// height of 100, the open offset is -180.
    /// </summary>
    public double ExpendedHeight => -(App.MasterPage.GetBottomMenuHeight() + OrderProgressDrawerViewModel.CollapsedHeight);
    #endregion

    #region Services    
    static IFirebaseTrackingService TrackingService => DependencyService.Get<IFirebaseTrackingService>();

    static IGetOrder _getOrder => DependencyService.Get<IGetOrder>();
    #endregion


    public OrderProgressDrawer()
    {
        InitializeComponent();
        // Lets the XAML bind straight to this control's own properties, such as
        // OrderProgressDrawerViewModel.
        BindingContext = this;
    }

    protected override Task OnCustomAppearing()
    {
        // The task is discarded, so appearing returns at once and the load and tracking finish
        // later.
        _ = HandleExceptionAsync(async () =>
        {
            await UseLoadingAsync(async () =>
            {
                await UseLockAsync(async () =>
                {
                    // BUSINESS
                    await GetOrder();
                    if (OrderProgressDrawerViewModel.Order is not null)
                    {
                        TrackingService.TrackOrderFollowUp(GetType(), OrderProgressDrawerViewModel.Order, OrderModel.TrackOrderFollowUpStatuses);
                    }
                });
            });
        });

        return Task.CompletedTask;
    }

    public async Task OnRefreshRequested()
    {
        // The work runs on the main thread, as it sets bound properties. The caller still awaits it
        // until it finishes.
        await _threadService.InvokeOnMainThreadAsync(async () =>
        {
            await HandleExceptionAsync(async () =>
            {
                await UseLoadingAsync(async () =>
                {
                    await UseLockAsync(async () =>
                    {
                        // BUSINESS
                        await GetOrder(forceReload: true);
                    });
                });
            });
        });
    }



    #region Methods

    private async Task GetOrder(bool forceReload = false)
    {
        var viewModel = await _getOrder.ExecuteAsync(_cancellationToken, forceReload);
        // The order is fetched off the main thread, and only the assignment that drives bindings
        // is sent to the main thread.
        await _threadService.InvokeOnMainThreadAsync(() =>
        {
            // Replaces the whole model, so every binding on it is read again. Visibility is
            // updated after this so that it uses the new flags.
            OrderProgressDrawerViewModel = viewModel;
            UpdateDrawerVisibility();
            return Task.CompletedTask;
        });
    }

    private void UpdateDrawerVisibility()
    {
        IsVisible = OrderProgressDrawerViewModel.IsDrawerVisible;
    }

    #endregion

    #region Events

    private async void OrderDetailsButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Without an order id there is nothing to open, so the tap does nothing.
                if (!string.IsNullOrWhiteSpace(OrderProgressDrawerViewModel.Order?.Id))
                {
                    await InnerNavigation.PushAsync(await _webviews.GetOrderDetailWebViewAsync(OrderProgressDrawerViewModel.Order.Id), false);
                }
            });
        });
    }

    private async void ModifyOrderButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                await InnerNavigation.PushAsync(await _webviews.GetOrderDetailWebViewAsync(OrderProgressDrawerViewModel.Order!.Id), false);
            });
        }
        );
    }

    private async void ToggleDrawer(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            if (OrderProgressDrawerViewModel.IsDrawerOpen)
                await CloseDrawerAsync();
            else
                await OpenDrawerAsync();
        });
    }

    private double _panStartY;

    private async void OnPanUpdated(object sender, PanUpdatedEventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            double y = 0;
            switch (e.StatusType)
            {
                case GestureStatus.Started:
                    // TotalY is measured from the start of the gesture, so the starting offset is
                    // kept and added to it on each update.
                    _panStartY = OrderDrawer.TranslationY;
                    break;

                case GestureStatus.Running:
                    // Clamped between ExpendedHeight and 0, so a drag can't push the drawer above
                    // fully open or below closed.
                    y = Math.Max(ExpendedHeight, Math.Min(0, _panStartY + e.TotalY));
                    OrderDrawer.TranslationY = y;
                    break;

                case GestureStatus.Completed:
                    var currentY = OrderDrawer.TranslationY + 146;
                    // With ExpendedHeight -180 and a collapsed height of 100, the threshold is
                    // 140. A release at TranslationY -10 gives 136, which is below it, so the
                    // drawer opens.
                    var threshold = -(ExpendedHeight - OrderProgressDrawerViewModel.CollapsedHeight) / 2;
                    if (currentY < threshold)
                        await OpenDrawerAsync(fromPan: true);
                    else
                        await CloseDrawerAsync(fromPan: true);
                    break;
            }
        });
    }
    #endregion

    #region Animations
    private async Task OpenDrawerAsync(bool fromPan = false)
    {
        // A pan that ends on the open side while the drawer is already open returns without
        // animating or changing the height.
        if (fromPan && OrderProgressDrawerViewModel.IsDrawerOpen)
        {
            return;
        }

        await _threadService.InvokeOnMainThreadAsync(async () =>
        {
            // The flag is set before the 250 ms animation, so a toggle during the animation sees
            // the new state.
            OrderProgressDrawerViewModel.IsDrawerOpen = true;
            await OrderDrawer.TranslateTo(0, ExpendedHeight, 250, Easing.CubicInOut);
            // The view's height follows the drawer's full height once it has opened.
            HeightRequest = OrderDrawer.Height;
        });
    }

    private async Task CloseDrawerAsync(bool fromPan = false)
    {
        if (fromPan && !OrderProgressDrawerViewModel.IsDrawerOpen)
        {
            return;
        }

        await _threadService.InvokeOnMainThreadAsync(async () => {
            OrderProgressDrawerViewModel.IsDrawerOpen = false;
            await OrderDrawer.TranslateTo(0, 0, 250, Easing.CubicInOut);
            // Shrinks back to the collapsed height only after the slide down has finished.
            HeightRequest = OrderProgressDrawerViewModel.CollapsedHeight;
        });
    }

    #endregion
}
