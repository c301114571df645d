using System.Collections.ObjectModel;
using Food.Application.ViewModels.Coupons;

namespace Food.Application.Services;

/// <summary>
/// Interface AdsService
/// </summary>
public interface IAdsService
{
    /// <summary>
    /// Will return the Ads Model
    /// </summary>
    Task<List<ObservableCollection<AdViewModel>>> GetAds(CancellationToken cancellationToken);
}
