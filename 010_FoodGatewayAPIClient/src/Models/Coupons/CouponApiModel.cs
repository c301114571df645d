/*
 * Coupon as exchanged with the gateway, with conversion to and from CouponModel. ToBusiness
 * resolves the image URL and parses the Status and BannerCode strings into enums. FromBusiness
 * writes them back as strings. The four static helpers make those string and enum mappings in
 * matching pairs, so a round trip keeps every known value.
 */
using Flurl;
using Food.Definitions.Enums;
using Food.Definitions.Models.Coupons;

namespace Food.Gateway.APIClient.Models.Coupons;

public class CouponApiModel
{
    public string CouponId { get; set; }
    public string CouponTypeId { get; set; }
    public string EligibilityId { get; set; }
    public string ImageUrl { get; set; }
    public string AlternateImageText { get; set; }
    public string CouponLine1 { get; set; }
    public string CouponLine2 { get; set; }
    public string CouponLine3 { get; set; }
    public string CouponLine4 { get; set; }
    public string CouponLine5 { get; set; }
    public string LegalNote { get; set; }
    public DateTime? ValidityStartDate { get; set; }
    public DateTime? ValidityEndDate { get; set; }
    public int? ValidityDaysLeft { get; set; }
    public DateTime? DateOfUse { get; set; }
    public bool CannotUnclip { get; set; }
    public string Status { get; set; }
    public bool MobileOnlyCoupon { get; set; }
    public string BannerCode { get; set; }
    public bool ProductOfQuebec { get; set; }
    public bool ProductOfCanada { get; set; }

    /// <summary>
    /// A blank ImageUrl gives null, and an absolute URL is kept as is. Anything else, such as
    /// coupons/a.png, counts as relative and is joined onto imageServerBaseUrl with Url.Combine,
    /// which puts a single slash between the parts. imageServerBaseUrl is read only in that last
    /// case.
    /// </summary>
    public CouponModel ToBusiness(Uri imageServerBaseUrl) => new(
        CouponTypeId,
        CouponId,
        EligibilityId,
        string.IsNullOrWhiteSpace(ImageUrl)
        ? null
        : Url.IsValid(ImageUrl)
            ? ImageUrl
            : Url.Combine(imageServerBaseUrl.ToString(), ImageUrl),
        CouponLine1,
        CouponLine2,
        CouponLine3,
        LegalNote,
        ValidityStartDate,
        ValidityEndDate,
        ValidityDaysLeft,
        CannotUnclip,
        GetCouponStatus(Status),
        MobileOnlyCoupon,
        GetBannerCode(BannerCode),
        ProductOfQuebec,
        ProductOfCanada
    );

    /// <summary>
    /// Maps the other way from ToBusiness. ClippedId feeds CouponId, Id feeds CouponTypeId, and the
    /// image source is written in its string form. The enums become their string names through the
    /// helpers below.
    /// </summary>
    public static CouponApiModel FromBusiness(CouponModel model) => new()
    {
        CouponId = model.ClippedId,
        CouponTypeId = model.Id,
        EligibilityId = model.EligibilityId,
        ImageUrl = model.ImageSource?.ToString(),
        CouponLine1 = model.Title,
        CouponLine2 = model.Description,
        CouponLine3 = model.InformativeText,
        LegalNote = model.LegalNote,
        ValidityStartDate = model.ValidityStartDate,
        ValidityEndDate = model.ValidityEndDate,
        ValidityDaysLeft = model.ValidityDaysLeft,
        CannotUnclip = model.ClippedPermanently,
        Status = GetCouponStatusName(model.Status),
        MobileOnlyCoupon = model.MobileOnly,
        BannerCode = GetBannerCodeName(model.Banner),
        ProductOfQuebec = model.ProductOfQuebec,
        ProductOfCanada = model.ProductOfCanada
    };

    /// <summary>
    /// Exact, case-sensitive match. Null or unrecognised text gives None instead of throwing.
    /// </summary>
    public static CouponStatusEnum GetCouponStatus(string status) => status switch
    {
        "Available" => CouponStatusEnum.Available,
        "AvailableSoon" => CouponStatusEnum.AvailableSoon,
        "Clipped" => CouponStatusEnum.Clipped,
        "ClippedNotUnclipable" => CouponStatusEnum.Unclippable,
        "Burned" => CouponStatusEnum.Burned,
        _ => CouponStatusEnum.None
    };

    /// <summary>
    /// Same pattern as GetCouponStatus: null or unrecognised codes give Unknown.
    /// </summary>
    public static BannerCodeEnum GetBannerCode(string bannerCode) => bannerCode switch
    {
        "ValroliaQC" => BannerCodeEnum.ValroliaQC,
        "ValroliaON" => BannerCodeEnum.ValroliaON,
        "Dortevik" => BannerCodeEnum.Dortevik,
        "SyveLin" => BannerCodeEnum.SyveLin,
        "PJC" => BannerCodeEnum.PJC,
        "Brunet" => BannerCodeEnum.Brunet,
        "BranoZo" => BannerCodeEnum.BranoZo,
        _ => BannerCodeEnum.Unknown
    };

    /// <summary>
    /// Unclippable is written as "ClippedNotUnclipable", the same text GetCouponStatus reads,
    /// so it maps back to Unclippable. None becomes
    /// "Unknown", which also maps back to None.
    /// </summary>
    public static string GetCouponStatusName(CouponStatusEnum status) => status switch
    {
        CouponStatusEnum.Available => "Available",
        CouponStatusEnum.AvailableSoon => "AvailableSoon",
        CouponStatusEnum.Clipped => "Clipped",
        CouponStatusEnum.Unclippable => "ClippedNotUnclipable",
        CouponStatusEnum.Burned => "Burned",
        _ => "Unknown"
    };

    /// <summary>
    /// Each named banner maps back to the same text GetBannerCode reads. Any other value, Unknown
    /// included, becomes "Unknown", which GetBannerCode in turn maps to Unknown.
    /// </summary>
    public static string GetBannerCodeName(BannerCodeEnum banner) => banner switch
    {
        BannerCodeEnum.ValroliaQC => "ValroliaQC",
        BannerCodeEnum.ValroliaON => "ValroliaON",
        BannerCodeEnum.Dortevik => "Dortevik",
        BannerCodeEnum.SyveLin => "SyveLin",
        BannerCodeEnum.PJC => "PJC",
        BannerCodeEnum.Brunet => "Brunet",
        BannerCodeEnum.BranoZo => "BranoZo",
        _ => "Unknown"
    };
}
