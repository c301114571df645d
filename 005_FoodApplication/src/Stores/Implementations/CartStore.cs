/*
 * Holds the cart's observable state for writers through IWriteableCartStore and for bound views:
 * total item count, count of distinct products, delivery info and whether a cart exists. Each
 * setter stores a new value and raises a property-changed notification only when the value differs
 * from the stored one, so writing the same value again stays silent.
 */
using Food.Application.Stores.Carts;
using Food.Application.ViewModels.Carts;
using JalbeRa.ViewModels;

namespace Food.Application.Stores.Implementations;

/// <summary>
/// Defines the <see cref="CartStore" />.
/// </summary>
public class CartStore : BaseViewModel, IWriteableCartStore
{
    private int _totalProductCount;
    private int _totalDifferentProductCount;
    private DeliveryInfoViewModel _deliveryServiceInfo;
    private bool _wasCartCreated;

    /// <inheritdoc />.
    public int TotalProductCount
    {
        get => _totalProductCount;
        set
        {
            if (_totalProductCount != value)
            {
                _totalProductCount = value;
                RaisePropertyChanged();
            }
        }
    }

    /// <inheritdoc />.
    public int TotalDifferentProductCount
    {
        get => _totalDifferentProductCount;
        set
        {
            if (_totalDifferentProductCount != value)
            {
                _totalDifferentProductCount = value;
                RaisePropertyChanged();
            }
        }
    }

    /// <inheritdoc />.
    public DeliveryInfoViewModel DeliveryServiceInfo
    {
        get => _deliveryServiceInfo;
        set
        {
            // This compares with != on the view model, so a distinct instance holding the same
            // data still counts as a change unless that type overloads the operator.
            if (_deliveryServiceInfo != value)
            {
                _deliveryServiceInfo = value;
                RaisePropertyChanged();
            }
        }
    }

    /// <inheritdoc />.
    public bool WasCartCreated
    {
        get => _wasCartCreated;
        set
        {
            if (_wasCartCreated != value)
            {
                _wasCartCreated = value;
                RaisePropertyChanged();
            }
        }
    }
}
