/*
 * Groups checkable products under an aisle name in a section that can be toggled, and exposes an
 * arrow angle that follows the toggle state.
 */
using System.Collections.ObjectModel;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Favourites;

public class CollapsibleAisleGroupViewModel : BaseViewModel
{
    private bool _isToggled;
    private ObservableCollection<CheckableProductViewModel> _products;

    public CollapsibleAisleGroupViewModel(ObservableCollection<CheckableProductViewModel> products, string aisleName, bool isToggled = true)
    {
        _isToggled = isToggled;
        Products = products;
        AisleName = aisleName;
    }

    public string AisleName { get; }

    public ObservableCollection<CheckableProductViewModel> Products
    {
        get => _products;
        set
        {
            // There is no equality check here, so assigning even the same collection raises a
            // change and makes bound lists re-read it.
            _products = value;
            RaisePropertyChanged(nameof(Products));
        }
    }

    public bool IsToggled
    {
        get => _isToggled;
        set
        {
            if (value != _isToggled)
            {
                _isToggled = value;
                RaisePropertyChanged(nameof(IsToggled));
                RaisePropertyChanged(nameof(ArrowRotationDegrees));
            }
        }
    }

    /// <summary>
    /// Toggled gives 180 degrees and untoggled gives 0; the IsToggled setter raises this value
    /// because it has no setter of its own.
    /// </summary>
    public double ArrowRotationDegrees => IsToggled ? 180 : 0;
}
