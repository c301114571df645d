namespace Food.Definitions.Enums;

/// <summary>
/// Loyalty program of a store or an account; None (0) is the default when nothing is known.
/// </summary>
public enum LoyaltyProgramEnum
{
    None,
    Dortevik,
    SansDortevik,
    AirMiles,
    ThunderBucks,
    IxviNia,
    WRewards,
    MplusSyveLin,
    Claimed,
    Member,
    NotSpecified,
    Undefined,
    LifeMiles,
    Aeroplan,
    Avion,
    Evdario,
    Family,
    Lanmerio,
    MyClub,
    Pass_1,
    Rbc,
    Septopus,
}
