/*
 * Shows the user's orders in a scroll view: an empty-state label, a section for current orders, a
 * section for the current page of completed orders, and a pager. Every binding path starts with
 * "Vm." and the control is its own binding context, so nothing shows until OnCustomAppearing
 * fetches the view model and sets Vm on the main thread. Page clicks go through ShowPage, which
 * sets the page number and asks the view model to load that page. The bindings then refresh the
 * list and enable or disable the pager's arrows.
 */
using Food.Application.UseCases.Orders;
using Food.Application.ViewModels.Orders;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Converters;

namespace Food.Components.Account.IxviNia;

/// <summary>
/// The user's orders: those under way, then the completed ones a page at a time.
/// </summary>
public class OrdersCompleteHistory : CustomContentView
{
    /// <summary>
    /// Looked up from DependencyService on every read; nothing is cached in the control.
    /// </summary>
    private static IInitializeOrdersCompleteHistory _initializeOrdersCompleteHistory => DependencyService.Get<IInitializeOrdersCompleteHistory>();

    public static readonly BindableProperty VmProperty = BindableProperty.Create(
        nameof(Vm), typeof(OrdersCompleteHistoryViewModel), typeof(OrdersCompleteHistory), null);

    /// <summary>
    /// Kept as a field so OnCustomAppearing can restyle the pager after Vm is assigned.
    /// </summary>
    private readonly Pagination _pagination;

    public OrdersCompleteHistory()
    {
        var pagination = _pagination = new Pagination { HorizontalOptions = LayoutOptions.Center };
        pagination.SetBinding(Pagination.VisiblePageNumbersProperty, "Vm.VisiblePageNumbers");
        pagination.SetBinding(Pagination.CurrentPageProperty, "Vm.CurrentPage");
        pagination.SetBinding(Pagination.NextButtonIsEnabledProperty, "Vm.CanGoNext");
        pagination.SetBinding(Pagination.PreviousButtonIsEnabledProperty, "Vm.CanGoPrevious");
        pagination.ChangePageClicked += (_, page) => HandleException(() => ShowPage(page));
        // The target page comes from Vm.CurrentPage when the arrow is clicked; on page 3, Next
        // shows 4 and Previous shows 2. Whether an arrow can be clicked follows the CanGoNext and
        // CanGoPrevious bindings set above.
        pagination.NextButtonClicked += (_, _) => HandleException(() => ShowPage(Vm.CurrentPage + 1));
        pagination.PreviousButtonClicked += (_, _) => HandleException(() => ShowPage(Vm.CurrentPage - 1));

        var none = new Label { Style = StaticStyle.BodySmall, Text = AccountTextResource.OrdersHistory_NoOrders };
        // Visibility combines HasCurrentOrders and HasCompletedOrdersCurrentPage through
        // StaticConverters.AllFalsy, so both flags drive this one label.
        none.SetBinding(IsVisibleProperty, new MultiBinding
        {
            Converter = StaticConverters.AllFalsy,
            Bindings = { new Binding("Vm.HasCurrentOrders"), new Binding("Vm.HasCompletedOrdersCurrentPage") },
        });

        Content = new CustomScrollView
        {
            Content = new VerticalStackLayout
            {
                Padding = new Thickness(16),
                Spacing = 16,
                Children =
                {
                    none,
                    Section(AccountTextResource.OrdersHistory_CurrentOrders, "Vm.CurrentOrders", "Vm.HasCurrentOrders"),
                    Section(AccountTextResource.OrdersHistory_CompletedOrders, "Vm.CompletedOrdersCurrentPage", "Vm.HasCompletedOrdersCurrentPage"),
                    pagination,
                },
            },
        };
        // Makes every "Vm." path resolve against this control's Vm property, so assigning a new Vm
        // refreshes all bindings at once.
        BindingContext = this;
    }

    public OrdersCompleteHistoryViewModel Vm
    {
        get => (OrdersCompleteHistoryViewModel)GetValue(VmProperty);
        set => SetValue(VmProperty, value);
    }

    protected override Task OnCustomAppearing() =>
        UseLoadingAsync(async () =>
        {
            // The view model is built off the UI thread under the control's cancellation token;
            // only the assignment below is marshalled to the main thread.
            var vm = await _initializeOrdersCompleteHistory.ExecuteAsync(_cancellationToken);
            // The pagination styles its page buttons and arrows only when asked, as its host must after a change.
            await UseMainThreadAsync(() =>
            {
                Vm = vm;
                _pagination.UpdatePaginationStyles();
            });
        });

    /// <summary>
    /// The view model shows a page only when asked for it, and the page number it holds follows apart.
    /// </summary>
    private void ShowPage(int page)
    {
        Vm.CurrentPage = page;
        Vm.ChangeCompletedOrdersPage(page);
    }

    /// <summary>
    /// Builds a titled list whose items are Order views; orders and hasOrders are binding paths
    /// relative to this control, and the whole section hides when hasOrders is false.
    /// </summary>
    private static View Section(string title, string orders, string hasOrders)
    {
        var list = new VerticalStackLayout { Spacing = 12 };
        list.SetBinding(BindableLayout.ItemsSourceProperty, orders);
        BindableLayout.SetItemTemplate(list, new DataTemplate(() =>
        {
            var order = new Order();
            // "." binds the item itself, so each Order gets one element of the section's
            // ItemsSource as its Vm.
            order.SetBinding(Order.VmProperty, ".");
            return order;
        }));

        var section = new VerticalStackLayout { Spacing = 12, Children = { new Label { Style = StaticStyle.H4Label, Text = title }, list } };
        section.SetBinding(IsVisibleProperty, hasOrders);
        return section;
    }
}
