/*
 * Reply to clipping coupons: coupon totals in the same shape as a coupon listing, plus one entry
 * per clipped coupon with its status.
 */
using Food.Definitions.Enums;
using System.Collections.Generic;

namespace Food.Definitions.Models.Coupons
{
    public class ClipCouponResponseModel
    {
        public ClipCouponResponseModel(GetCouponsResponseModel couponStats, IReadOnlyList<ClippedCouponModel> clippedCoupons)
        {
            CouponStats = couponStats;
            ClippedCoupons = clippedCoupons;
        }

        public GetCouponsResponseModel CouponStats { get; }
        public IReadOnlyList<ClippedCouponModel> ClippedCoupons { get; }

        /// <summary>
        /// Error is a per-coupon flag, so the entries in one reply can differ in outcome; Id and
        /// ClippedId are kept as separate strings.
        /// </summary>
        public class ClippedCouponModel
        {
            public ClippedCouponModel(
                string id,
                string clippedId,
                CouponStatusEnum status,
                bool error)
            {
                Id = id;
                ClippedId = clippedId;
                Status = status;
                Error = error;
            }

            public string Id { get; }
            public string ClippedId { get; }
            public CouponStatusEnum Status { get; }
            public bool Error { get; }
        }
    }
}
