/*
 * Immutable coupon as shown to the user, with ids, display texts, validity window, status, banner
 * and origin flags; TrackingInfo turns a few of these into analytics key/value pairs.
 */
using Food.Definitions.Enums;
using System;
using System.Collections.Generic;

namespace Food.Definitions.Models.Coupons
{
    public class CouponModel
    {
        /// <summary>
        /// All seventeen values are stored as passed; nothing checks that the start date precedes
        /// the end date or that ValidityDaysLeft agrees with them, and the nullable dates and day
        /// count may be null.
        /// </summary>
        public CouponModel(
            string id,
            string clippedId,
            string eligibilityId,
            string imageSource,
            string title,
            string description,
            string informativeText,
            string legalNote,
            DateTime? validityStartDate,
            DateTime? validityEndDate,
            int? validityDaysLeft,
            bool clippedPermanently,
            CouponStatusEnum status,
            bool mobileOnly,
            BannerCodeEnum banner,
            bool productOfQuebec,
            bool productOfCanada)
        {
            Id = id;
            ClippedId = clippedId;
            EligibilityId = eligibilityId;
            ImageSource = imageSource;
            Title = title;
            Description = description;
            InformativeText = informativeText;
            LegalNote = legalNote;
            ValidityStartDate = validityStartDate;
            ValidityEndDate = validityEndDate;
            ValidityDaysLeft = validityDaysLeft;
            ClippedPermanently = clippedPermanently;
            Status = status;
            MobileOnly = mobileOnly;
            Banner = banner;
            ProductOfQuebec = productOfQuebec;
            ProductOfCanada = productOfCanada;
        }

        public string Id { get; }
        public string ClippedId { get; }
        public string EligibilityId { get; }
        public string ImageSource { get; }
        public string Title { get; }
        public string Description { get; }
        public string InformativeText { get; }
        public string LegalNote { get; }
        public DateTime? ValidityStartDate { get; }
        public DateTime? ValidityEndDate { get; }
        public int? ValidityDaysLeft { get; }
        public bool ClippedPermanently { get; }
        public CouponStatusEnum Status { get; }
        public bool MobileOnly { get; }
        public BannerCodeEnum Banner { get; }
        public bool ProductOfQuebec { get; }
        public bool ProductOfCanada { get; }

        /// <summary>
        /// A new dictionary is built on every read, so callers can change it without affecting
        /// later reads. coupon_id holds Id as is, null included; coupon_exclusif_app holds "true"
        /// or "false", since bool.ToString gives "True" or "False" and is then lowered;
        /// coupon_banner_name holds the banner's tracking string.
        /// </summary>
        public Dictionary<string, object> TrackingInfo => new Dictionary<string, object>
        {
            ["coupon_id"] = Id,
            ["coupon_exclusif_app"] = MobileOnly.ToString().ToLowerInvariant(),
            ["coupon_banner_name"] = Banner.ToTrackingString(),
        };
    }
}
