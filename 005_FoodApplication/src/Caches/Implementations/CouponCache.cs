/*
 * Keeps the coupon list and its counts for binding. CacheCoupons replaces the list from a server
 * response, and UpdateClippedCoupons patches coupons after a clip. Both end in
 * UpdateAvailableCouponCount, which sets the counts, recounts available coupons from the list and
 * raises the coupon-changed event. ClearAsync empties the list and resets IsLoaded, and it also
 * runs whenever cache data is invalidated. Count and total setters raise PropertyChanged only when
 * the value really changes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Food.Application.ViewModels.Coupons;
using Food.Definitions.Enums;
using Food.Definitions.Models.Coupons;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using JalbeRa.ViewModels;

namespace Food.Application.Caches.Implementations;

public class CouponCache : BaseViewModel, ICouponCache
{
    /// <summary>
    /// Resolved from the dependency service on each access rather than stored in a field.
    /// </summary>
    private static IEventsService _events => DependencyService.Get<IEventsService>();

    private List<CouponViewModel> _coupons = new();
    private int _couponsCount;
    private int _availableCouponCount;
    private int _clippedCouponCount;
    private int _totalInPoints;
    private double _totalInDollars;

    public CouponCache()
    {
        // The handler is added per instance and is not removed anywhere in this class.
        _events.OnCacheDataInvalidated += async () =>
        {
            await ClearAsync();
            return;
        };
    }

    public bool IsLoaded { get; set; }

    /// <summary>
    /// Returns the live list itself, so holders see the in-place changes made by CacheCoupons and
    /// ClearAsync.
    /// </summary>
    public List<CouponViewModel> Coupons => _coupons;

    public int CouponsCount
    {
        get => _couponsCount;
        set
        {
            if (value != _couponsCount)
            {
                _couponsCount = value;
                RaisePropertyChanged(nameof(CouponsCount));
            }
        }
    }

    public int AvailableCouponCount
    {
        get => _availableCouponCount;
        set
        {
            if (value != _availableCouponCount)
            {
                _availableCouponCount = value;
                RaisePropertyChanged(nameof(AvailableCouponCount));
            }
        }
    }

    public int ClippedCouponCount
    {
        get => _clippedCouponCount;
        private set
        {
            if (value == _clippedCouponCount)
            {
                return;
            }

            _clippedCouponCount = value;
            RaisePropertyChanged(nameof(ClippedCouponCount));
        }
    }

    public int TotalInPoints
    {
        get => _totalInPoints;
        set
        {
            if (value == _totalInPoints)
            {
                return;
            }

            _totalInPoints = value;
            RaisePropertyChanged(nameof(TotalInPoints));
        }
    }

    public double TotalInDollars
    {
        get => _totalInDollars;
        set
        {
            if (value == _totalInDollars)
            {
                return;
            }

            _totalInDollars = value;
            RaisePropertyChanged(nameof(TotalInDollars));
        }
    }

    public void CacheCoupons(GetCouponsResponseModel couponsResponse)
    {
        _coupons.Clear();
        // The list is cleared first, so a response with neither active nor burned coupons leaves
        // it empty; counts and totals are then not touched and keep their earlier values.
        if (couponsResponse?.ActiveCoupons?.Any() == true || couponsResponse?.BurnedCoupons?.Any() == true)
        {
            // Active coupons come before burned ones, and a null list counts as empty: 2 active
            // and 1 burned give 3 view models in that order.
            IEnumerable<CouponViewModel> couponsToCache =
                (couponsResponse.ActiveCoupons ?? new List<CouponModel>(0))
                .Concat(couponsResponse.BurnedCoupons ?? new List<CouponModel>(0))
                .Select(c => new CouponViewModel(c));
            _coupons.AddRange(couponsToCache);

            UpdateAvailableCouponCount(couponsResponse.CouponsCount, couponsResponse.ClippedCouponsCount);
            TotalInPoints = couponsResponse.TotalInPoints;
            TotalInDollars = couponsResponse.TotalInDollars;
        }

        // Set even when the response was null or empty, so an empty result still counts as loaded.
        IsLoaded = true;
    }

    /// <summary>
    /// AvailableCouponCount is worked out from the cached list, not from the arguments: with three
    /// cached coupons, two of them still to clip, it is 2 whatever couponsCount says.
    /// </summary>
    public void UpdateAvailableCouponCount(int couponsCount, int clippedCouponsCount)
    {
        CouponsCount = couponsCount;
        ClippedCouponCount = clippedCouponsCount;
        AvailableCouponCount = Coupons?.Count(x => x.Status == CouponStatusEnum.Available) ?? 0;
        // Raised on every call, including from ClearAsync, even when no count changed.
        _events.CouponChanged();
    }

    public void UpdateClippedCoupons(IEnumerable<ClipCouponResponseModel.ClippedCouponModel> clippedCoupons,
        int couponsCount, int clippedCounponsCount)
    {
        foreach (ClipCouponResponseModel.ClippedCouponModel? clippedCoupon in
                 clippedCoupons ?? new List<ClipCouponResponseModel.ClippedCouponModel>(0))
        {
            // Coupons whose id is not in the cached list are skipped, and only the first cached
            // coupon with a matching id is updated.
            Coupons?.FirstOrDefault(x => x.Id == clippedCoupon.Id)
                ?.UpdateAfterClipUnclip(clippedCoupon.ClippedId, clippedCoupon.Status);
        }

        // Runs after the statuses are patched, so the available count reflects the new statuses.
        UpdateAvailableCouponCount(couponsCount, clippedCounponsCount);
    }

    public Task ClearAsync()
    {
        _coupons.Clear();
        // Called after the list is cleared, so AvailableCouponCount becomes 0 and the
        // coupon-changed event fires; TotalInPoints and TotalInDollars are not reset here.
        UpdateAvailableCouponCount(0, 0);
        IsLoaded = false;

        return Task.CompletedTask;
    }
}
