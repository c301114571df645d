/*
 * Shows one order as a MAUI content view, styling its status badge from the bound OrderViewModel
 * and opening an order-detail web page on click. The constructor binds two private style
 * properties to Vm, and each binding's converter picks a style from Vm's Type and Status. The
 * click handler asks the web-view service for a page built from the order Id and pushes it on the
 * view's inner navigation.
 */
using Food.Application.ViewModels.Orders;
using Food.Definitions.Enums;
using Food.Resources;
using Food.Services;
using Food.Views.WebViews;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using System.Threading.Tasks;

namespace Food.Components.Account;

public partial class Order : CustomContentView
{
    #region Free Styles
    /// <summary>
    /// The success pair fills the badge with the success color and writes white text, while the
    /// pending pair keeps a transparent fill with a success-colored outline and text.
    /// </summary>
    private static readonly Style StatusSuccessBorderStyle = new StyleBuilder<Border>
    {
        [Border.BackgroundColorProperty] = StaticResource.SuccessColor,
    };

    private static readonly Style StatusSuccessLabelStyle = new StyleBuilder<Label>
    {
        [Label.TextColorProperty] = StaticResource.WhiteColor,
    };

    private static readonly Style StatusPendingBorderStyle = new StyleBuilder<Border>
    {
        [Border.BackgroundColorProperty] = Colors.Transparent,
        [Border.StrokeProperty] = StaticResource.SuccessColor,
    };

    private static readonly Style StatusPendingLabelStyle = new StyleBuilder<Label>
    {
        [Label.TextColorProperty] = StaticResource.SuccessColor,
    };
    #endregion

    #region Bindable Properties
    public static readonly BindableProperty VmProperty = BindableProperty<Order>.Create<OrderViewModel>(
      x => x.Vm, default(OrderViewModel), null, null, null, null, BindingMode.OneWay);

    /// <summary>
    /// Private, so these are set only by the bindings made in the constructor.
    /// </summary>
    private static readonly BindableProperty StatusBorderStyleProperty = BindableProperty<Order>.Create<Style>(
      x => x.StatusBorderStyle, default(Style), null, null, null, null, BindingMode.OneWay);

    private static readonly BindableProperty StatusLabelStyleProperty = BindableProperty<Order>.Create<Style>(
      x => x.StatusLabelStyle, default(Style), null, null, null, null, BindingMode.OneWay);
    #endregion

    #region Bindables
    public OrderViewModel Vm
    {
        get => (OrderViewModel)GetValue(VmProperty);
        set => SetValue(VmProperty, value);
    }

    public Style StatusBorderStyle
    {
        get => (Style)GetValue(StatusBorderStyleProperty);
        set => SetValue(StatusBorderStyleProperty, value);
    }

    public Style StatusLabelStyle
    {
        get => (Style)GetValue(StatusLabelStyleProperty);
        set => SetValue(StatusLabelStyleProperty, value);
    }
    #endregion

    #region Services
    /// <summary>
    /// Resolved through DependencyService on every access rather than stored once.
    /// </summary>
    private static IWebViewService _webviews => DependencyService.Get<IWebViewService>();
    #endregion

    #region Constructor
    public Order()
    {
        // The converter ignores the value it receives and reads Vm itself through
        // GetStatusBorderStyle.
        BindingHelper.SetBinding<Order, OrderViewModel, Style>(
          this, StatusBorderStyleProperty, x => x.Vm, _ => GetStatusBorderStyle(), BindingMode.OneWay);

        BindingHelper.SetBinding<Order, OrderViewModel, Style>(
          this, StatusLabelStyleProperty, x => x.Vm, _ => GetStatusLabelStyle(), BindingMode.OneWay);

        InitializeComponent();
    }
    #endregion

    #region Customizations
    protected override Task OnCustomAppearing() => Task.CompletedTask;

    private Style GetStatusBorderStyle()
    {
        // Only a take-away order in Delivered gets the success style; a delivered order of another
        // type, or a null Vm, falls through to pending.
        if (Vm?.Type == OrderTypeEnum.TakeAway && Vm?.Status == OrderStatusEnum.Delivered)
        {
            return StatusSuccessBorderStyle;
        }

        return StatusPendingBorderStyle;
    }

    private Style GetStatusLabelStyle()
    {
        if (Vm?.Type == OrderTypeEnum.TakeAway && Vm?.Status== OrderStatusEnum.Delivered)
        {
            return StatusSuccessLabelStyle;
        }

        return StatusPendingLabelStyle;
    }
    #endregion

    #region Actions
    /// <summary>
    /// Any work runs inside HandleExceptionAsync and UseLockAsync; a null Vm or a blank Id does
    /// nothing, otherwise the page is pushed without animation.
    /// </summary>
    private async void OpenDetailsWebView_Clicked(object sender, System.EventArgs e)
    {
        await HandleExceptionAsync(async () => await UseLockAsync(async () =>
        {
            if (!string.IsNullOrWhiteSpace(Vm?.Id))
            {
                WebViewView webView = await _webviews.GetOrderDetailWebViewAsync(Vm.Id);
                await InnerNavigation.PushAsync(webView, false);
            }
        }));
    }
    #endregion
}
