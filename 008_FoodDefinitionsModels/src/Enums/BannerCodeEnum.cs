namespace Food.Definitions.Enums;

/// <summary>
/// Store banner a coupon belongs to; Unknown (0) for a code the API sends that no member names.
/// </summary>
public enum BannerCodeEnum
{
    Unknown,
    ValroliaQC,
    ValroliaON,
    Dortevik,
    SyveLin,
    PJC,
    Brunet,
    BranoZo,
}
