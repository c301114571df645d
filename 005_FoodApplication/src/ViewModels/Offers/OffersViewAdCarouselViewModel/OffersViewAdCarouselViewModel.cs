/*
 * Holds the carousel's ads; IsCollectionVisible is false for a null or empty Ads, because a null
 * Count compares false with 0.
 */
using System.Collections.ObjectModel;
using Food.Application.ViewModels.Coupons;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.OffersViewAdCarouselViewModel;

public class OffersViewAdCarouselViewModel : BaseViewModel
{
	public bool IsCollectionVisible
	{
		get
		{
			return Ads?.Count > 0;
		}
	}

	private ObservableCollection<AdViewModel> _ads = [];
	public ObservableCollection<AdViewModel> Ads { get => _ads; set { if (_ads != value) { _ads = value; RaisePropertyChanged(nameof(Ads)); RaisePropertyChanged(nameof(IsCollectionVisible)); } } }

	/// <summary>
	/// Removing an item in place bypasses the Ads setter, so the visibility notice is raised here.
	/// </summary>
	public void RemoveAd(AdViewModel ad)
	{
		Ads.Remove(ad);

		RaisePropertyChanged<OffersViewAdCarouselViewModel>(x => x.IsCollectionVisible);
	}
}
