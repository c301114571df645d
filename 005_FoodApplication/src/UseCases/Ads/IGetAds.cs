/*
 * Declares a use case returning ads grouped as a list of lists.
 */
using Food.Application.ViewModels.Coupons;

namespace Food.Application.UseCases.Ads;

public interface IGetAds
{
    Task<List<List<AdViewModel>>> ExecuteAsync();
}
