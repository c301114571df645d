/*
 * Coupon listing result: counts, totals in dollars and in points, and the lists of active and
 * burned coupons.
 */
using System.Collections.Generic;

namespace Food.Definitions.Models.Coupons
{
    public class GetCouponsResponseModel
    {
        /// <summary>
        /// Counts and totals are taken as given rather than derived from the lists, so they need
        /// not match the list lengths; the lists are kept by reference, so later changes to them
        /// show through.
        /// </summary>
        public GetCouponsResponseModel(
            int clippedCouponsCount,
            int couponsCount,
            double totalInDollars,
            int totalInPoints,
            List<CouponModel> activeCoupons,
            List<CouponModel> burnedCoupons)
        {
            ClippedCouponsCount = clippedCouponsCount;
            CouponsCount = couponsCount;
            TotalInDollars = totalInDollars;
            TotalInPoints = totalInPoints;
            ActiveCoupons = activeCoupons;
            BurnedCoupons = burnedCoupons;
        }

        public int ClippedCouponsCount { get; }
        public int CouponsCount { get; }
        public double TotalInDollars { get; }
        public int TotalInPoints { get; }
        public List<CouponModel> ActiveCoupons { get; }
        public List<CouponModel> BurnedCoupons { get; }
    }
}
