/*
 * Holds the product list shown by an offers carousel, and raises a change notification for
 * Products only when a different list instance is assigned.
 */
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;

public class OffersViewProductCarouselViewModel : BaseViewModel
{
    private List<OffersViewProductViewModel> _products = new();

    public List<OffersViewProductViewModel> Products
    {
        get => _products;
        set
        {
            if (_products != value)
            {
                _products = value;
                RaisePropertyChanged(nameof(Products));
            }
        }
    }
}
