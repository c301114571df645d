/*
 * Backs an order history screen with current orders taken from the order store and completed
 * orders split into numbered pages. CompletedOrders holds the pages keyed by page number.
 * ChangeCompletedOrdersPage picks one page into CompletedOrdersCurrentPage. CurrentPage drives the
 * navigation flags and the five-number page window. Setting CurrentPage does not load a page, so
 * callers set it and call ChangeCompletedOrdersPage with the same number.
 */
using System.Collections.ObjectModel;
using System.ComponentModel;
using Food.Application.Services.Models;
using Food.Application.Stores.Orders;
using Microsoft.Maui.Controls;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Orders;

public class OrdersCompleteHistoryViewModel : BaseViewModel
{
    private IReadOnlyList<OrderViewModel> _completedOrdersCurrentPage;
    private CompletedOrdersModel _completedOrders;

    private static IOrderStore _orderStore => DependencyService.Get<IOrderStore>();

    /// <summary>
    /// Page numbers start at 1.
    /// </summary>
    private int _currentPage = 1;

    public OrdersCompleteHistoryViewModel()
    {
        _orderStore.PropertyChanged += OnPropertyChanged;
        // CompletedOrders is still null here, so the current page starts out null until orders are
        // assigned and the page is loaded again.
        ChangeCompletedOrdersPage(_currentPage);
    }

    public IReadOnlyList<OrderViewModel> CurrentOrders => _orderStore.CurrentOrders;

    public bool HasCurrentOrders => CurrentOrders != null && CurrentOrders.Any();

    public bool HasCompletedOrdersCurrentPage => CompletedOrdersCurrentPage != null && CompletedOrdersCurrentPage.Any();

    public ObservableCollection<int> PageNumbers => CompletedOrders is null
        ? new ObservableCollection<int>()
        : new ObservableCollection<int>(Enumerable.Range(1, CompletedOrders.PaginatedOrders.Count));

    /// <summary>
    /// With no completed orders, PageNumbers is empty, so next is disabled.
    /// </summary>
    public bool CanGoNext => CurrentPage < PageNumbers.Count;

    public bool CanGoPrevious => CurrentPage > 1;

    public int CurrentPage
    {
        get => _currentPage;
        set
        {
            _currentPage = value;
            RaisePropertyChanged();
            RaisePropertyChanged(nameof(CanGoNext));
            RaisePropertyChanged(nameof(CanGoPrevious));
            RaisePropertyChanged(nameof(VisiblePageNumbers));
        }
    }

    /// <summary>
    /// Assigning new orders does not reload CompletedOrdersCurrentPage.
    /// </summary>
    public CompletedOrdersModel CompletedOrders
    {
        get => _completedOrders;
        set
        {
            _completedOrders = value;
            RaisePropertyChanged(nameof(CompletedOrders));
            RaisePropertyChanged(nameof(PageNumbers));
            RaisePropertyChanged(nameof(VisiblePageNumbers));
            RaisePropertyChanged(nameof(CanGoNext));
            RaisePropertyChanged(nameof(HasCompletedOrdersCurrentPage));
        }
    }

    public IReadOnlyList<OrderViewModel> CompletedOrdersCurrentPage
    {
        get => _completedOrdersCurrentPage;
        set
        {
            _completedOrdersCurrentPage = value;
            RaisePropertyChanged(nameof(CompletedOrdersCurrentPage));
            RaisePropertyChanged(nameof(HasCompletedOrdersCurrentPage));
        }
    }

    private void OnPropertyChanged(object sender, PropertyChangedEventArgs e)
    {
        switch (e.PropertyName)
        {
            case nameof(_orderStore.CurrentOrders):
                RaisePropertyChanged(nameof(CurrentOrders));
                RaisePropertyChanged(nameof(HasCurrentOrders));
                break;
            // Matches a store property named CompletedOrders and re-raises this view model's own
            // property, which reads the local field, not the store.
            case nameof(CompletedOrders):
                RaisePropertyChanged(nameof(CompletedOrders));
                RaisePropertyChanged(nameof(HasCompletedOrdersCurrentPage));
                break;
        }
    }

    public void ChangeCompletedOrdersPage(int pageIndex)
    {
        IReadOnlyList<OrderViewModel> completedOrdersCurrentPage = null;
        // A missing page number leaves the out value null, which clears the current page.
        CompletedOrders?.PaginatedOrders?.TryGetValue(pageIndex, out completedOrdersCurrentPage);
        CompletedOrdersCurrentPage = completedOrdersCurrentPage;
    }

    /// <summary>
    /// Shows at most five page numbers around the current one. With 10 pages, page 5 has index 4,
    /// start 2 and end 7, showing 3 to 7. Page 10 gives start 7 and end 10, widened to start 5,
    /// showing 6 to 10. A CurrentPage not in the list has index -1 and shows 1 to 5.
    /// </summary>
    public ObservableCollection<int> VisiblePageNumbers
    {
        get
        {
            var totalPages = PageNumbers.Count;
            var currentPageIndex = PageNumbers.IndexOf(CurrentPage);
            const int pagesToShow = 5;

            var start = Math.Max(currentPageIndex - 2, 0);
            var end = Math.Min(totalPages, start + pagesToShow);
            if (end - start < pagesToShow)
            {
                start = Math.Max(0, end - pagesToShow);
            }

            var pagesToDisplay = new List<int>();
            if (totalPages <= pagesToShow)
            {
                pagesToDisplay.AddRange(PageNumbers);
            }
            else
            {
                for (int i = start; i < end; i++)
                {
                    pagesToDisplay.Add(PageNumbers[i]);
                }
            }

            return new ObservableCollection<int>(pagesToDisplay);
        }
    }
}
