namespace Food.Definitions.Enums;

/// <summary>
/// Canadian province or territory; member names are the keys of the Province_* texts.
/// </summary>
public enum ProvinceEnum
{
    NotSpecified,
    Alberta,
    BritishColumbia,
    Manitoba,
    NewBrunswick,
    NewfoundlandAndLabrador,
    NorthwestTerritories,
    NovaScotia,
    Nunavut,
    Ontario,
    PrinceEdwardIsland,
    Quebec,
    Saskatchewan,
    Yukon,
}
