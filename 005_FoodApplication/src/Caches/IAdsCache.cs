/*
 * Exposes one settable list of ad view model lists to share in memory.
 */
namespace Food.Application.Caches;

using System.Collections.Generic;
using Food.Application.ViewModels.Coupons;

public interface IAdsCache
{
    List<List<AdViewModel>> Ads { get; set; }
}
