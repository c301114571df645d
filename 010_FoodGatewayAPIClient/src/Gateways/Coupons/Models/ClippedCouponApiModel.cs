/*
 * Holds one coupon-clip result and converts it to the business clipped-coupon model.
 */
using Food.Definitions.Models.Coupons;

namespace Food.Gateway.APIClient.Gateways.Coupons.Models
{
    public class ClippedCouponApiModel
    {
        public string CouponId { get; set; }

        public string CouponTypeId { get; set; }

        public string Status { get; set; }

        public bool Error { get; set; }

        public ClipCouponResponseModel.ClippedCouponModel ToBusiness()
        {
            // The status string is mapped by CouponApiModel.GetCouponStatus; the constructor takes
            // the type id before the coupon id.
            return new ClipCouponResponseModel.ClippedCouponModel(CouponTypeId, CouponId, Gateway.APIClient.Models.Coupons.CouponApiModel.GetCouponStatus(Status), Error);
        }
    }
}
