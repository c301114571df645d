/*
 * Wraps a product view model with a checked flag for list selection, plus a quantity and an entry
 * number fixed at construction. Only Product and IsChecked can change, and each raises a
 * notification only when the new value differs from the stored one.
 */
using Food.Application.ViewModels.Products;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Favourites;

public class CheckableProductViewModel : BaseViewModel
{
    private bool _isChecked;
    private ProductViewModel _product;

    /// <summary>
    /// isChecked defaults to false, so entries start unchecked unless the caller passes true.
    /// </summary>
    public CheckableProductViewModel(ProductViewModel product, int quantity, int entryNumber, bool isChecked = false)
    {
        _isChecked = isChecked;
        _product = product;
        Quantity = quantity;
        EntryNumber = entryNumber;
    }

    public ProductViewModel Product
    {
        get => _product;
        set
        {
            if (value != _product)
            {
                _product = value;
                RaisePropertyChanged(nameof(Product));
            }
        }
    }

    public int Quantity { get; }

    public int EntryNumber { get; }

    public bool IsChecked
    {
        get => _isChecked;
        set
        {
            if (value != _isChecked)
            {
                _isChecked = value;
                RaisePropertyChanged(nameof(IsChecked));
            }
        }
    }
}
