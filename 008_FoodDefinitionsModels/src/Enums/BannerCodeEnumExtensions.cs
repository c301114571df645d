namespace Food.Definitions.Enums;

public static class BannerCodeEnumExtensions
{
    /// <summary>
    /// The banner as the analytics receive it: its code in lower case, e.g. "valroliaqc".
    /// </summary>
    public static string ToTrackingString(this BannerCodeEnum banner) => banner.ToString().ToLowerInvariant();
}
