/*
 * Levels of address detail; Unknown is first, so it is the default.
 */
namespace Food.CanadaPost.Enums;

public enum DataLevelEnum
{
    Unknown,
    Premise,
    RangedPremise,
    Street,
    City
}
