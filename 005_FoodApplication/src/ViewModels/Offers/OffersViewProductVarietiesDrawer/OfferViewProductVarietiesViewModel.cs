/*
 * Supplies the title and items for a drawer that lists other varieties of a product. Title uses
 * the singular text for exactly one variant; otherwise it fills {count} in the plural text with
 * the count formatted as N0. When Variants is null the count is null and Replace removes the
 * placeholder.
 */
using System.Collections.Generic;
using Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel;
using Food.Resources;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.OffersViewProductVarietiesDrawer;
public class OfferViewProductVarietiesViewModel : BaseViewModel
{
	public string Title => _variants?.Count == 1 ? AislesTextResource.ProductTile_OtherVarieties_Singular : AislesTextResource.ProductTile_OtherVarieties_Plural.Replace("{count}", Variants?.Count.ToString("N0", _translateService));

	private List<OffersViewProductViewModel> _variants = [];
	public List<OffersViewProductViewModel> Variants
	{
		get => _variants;
		set
		{
			if (_variants != value)
			{
				_variants = value;
				RaisePropertyChanged(nameof(Variants));
				// Title depends on the list, so it is raised with it; adding to the same list in
				// place raises neither notice.
				RaisePropertyChanged(nameof(Title));
			}
		}
	}

	private string _trackingItemsListName;
	public string TrackingItemsListName { get => _trackingItemsListName; set { if (_trackingItemsListName != value) { _trackingItemsListName = value; RaisePropertyChanged(nameof(TrackingItemsListName)); } } }
}
