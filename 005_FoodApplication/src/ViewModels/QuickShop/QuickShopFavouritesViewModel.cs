using System.Collections.ObjectModel;
using Food.Application.ViewModels.Favourites;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.QuickShop;

/// <summary>
/// The quick-shop favourites list, shown either grouped by aisle or as one list, each product with
/// its check box for adding the selection to the cart or exporting it.
/// </summary>
public class QuickShopFavouritesViewModel : BaseViewModel
{
    private bool _isGroupedFavourites;
    private ObservableCollection<CollapsibleAisleGroupViewModel>? _groupedFavourites;
    private ObservableCollection<CheckableProductViewModel>? _allFavourites;
    private int _selectedFavouritesCount;

    public bool IsGroupedFavourites
    {
        get => _isGroupedFavourites;
        set
        {
            if (value != _isGroupedFavourites)
            {
                _isGroupedFavourites = value;
                RaisePropertyChanged(nameof(IsGroupedFavourites));
                UpdateFavouriteSelectionState();
            }
        }
    }

    public ObservableCollection<CollapsibleAisleGroupViewModel>? GroupedFavourites
    {
        get => _groupedFavourites;
        set
        {
            _groupedFavourites = value;
            RaisePropertyChanged(nameof(GroupedFavourites));
            UpdateFavouriteSelectionState();
        }
    }

    public ObservableCollection<CheckableProductViewModel>? AllFavourites
    {
        get => _allFavourites;
        set
        {
            _allFavourites = value;
            RaisePropertyChanged(nameof(AllFavourites));
            UpdateFavouriteSelectionState();
        }
    }

    /// <summary>
    /// The favourites of the list shown (grouped or not).
    /// </summary>
    public IEnumerable<CheckableProductViewModel> Favourites => IsGroupedFavourites
        ? GroupedFavourites?.SelectMany(x => x.Products) ?? []
        : AllFavourites ?? (IEnumerable<CheckableProductViewModel>)[];

    public int SelectedFavouritesCount => _selectedFavouritesCount;

    public bool HasSelectedFavourites => _selectedFavouritesCount > 0;

    /// <summary>
    /// Counts the checked favourites again, after check boxes changed.
    /// </summary>
    public void UpdateFavouriteSelectionState()
    {
        _selectedFavouritesCount = Favourites.Count(x => x.IsChecked);
        RaisePropertyChanged(nameof(SelectedFavouritesCount));
        RaisePropertyChanged(nameof(HasSelectedFavourites));
    }
}
