/*
 * Converts between the gateway's two-letter province codes and the business ProvinceEnum, and
 * turns a business province into its two-letter text. All three methods cover the same thirteen
 * provinces and territories with one arm each, so adding a province means extending every switch.
 * Any other value, such as an undefined integer cast to either enum, throws
 * ArgumentOutOfRangeException.
 */
using static Food.Gateway.APIClient.Enums.AddressProvinceEnum;

namespace Food.Gateway.APIClient.Models;

public static class AddressProvinceEnumExtensions
{
    /// <summary>
    /// Maps an API code to the business province member by member, for example QC to Quebec. The
    /// static using lets each arm name the API members without their enum type.
    /// </summary>
    public static Definitions.Enums.ProvinceEnum ToBusiness(this Enums.AddressProvinceEnum apiEnum)
    {
        return apiEnum switch
        {
            AB => Definitions.Enums.ProvinceEnum.Alberta,
            BC => Definitions.Enums.ProvinceEnum.BritishColumbia,
            MB => Definitions.Enums.ProvinceEnum.Manitoba,
            NB => Definitions.Enums.ProvinceEnum.NewBrunswick,
            NL => Definitions.Enums.ProvinceEnum.NewfoundlandAndLabrador,
            NS => Definitions.Enums.ProvinceEnum.NovaScotia,
            NT => Definitions.Enums.ProvinceEnum.NorthwestTerritories,
            NU => Definitions.Enums.ProvinceEnum.Nunavut,
            ON => Definitions.Enums.ProvinceEnum.Ontario,
            PE => Definitions.Enums.ProvinceEnum.PrinceEdwardIsland,
            QC => Definitions.Enums.ProvinceEnum.Quebec,
            SK => Definitions.Enums.ProvinceEnum.Saskatchewan,
            YT => Definitions.Enums.ProvinceEnum.Yukon,
            _ => throw new ArgumentOutOfRangeException()
        };
    }

    /// <summary>
    /// Inverse of ToBusiness: for each of the thirteen codes, converting to business and back
    /// returns the same member, for example Ontario to ON and back.
    /// </summary>
    public static Enums.AddressProvinceEnum ToApi(this Definitions.Enums.ProvinceEnum apiEnum)
    {
        return apiEnum switch
        {
            Definitions.Enums.ProvinceEnum.Alberta => AB,
            Definitions.Enums.ProvinceEnum.BritishColumbia => BC,
            Definitions.Enums.ProvinceEnum.Manitoba => MB,
            Definitions.Enums.ProvinceEnum.NewBrunswick => NB,
            Definitions.Enums.ProvinceEnum.NewfoundlandAndLabrador => NL,
            Definitions.Enums.ProvinceEnum.NovaScotia => NS,
            Definitions.Enums.ProvinceEnum.NorthwestTerritories => NT,
            Definitions.Enums.ProvinceEnum.Nunavut => NU,
            Definitions.Enums.ProvinceEnum.Ontario => ON,
            Definitions.Enums.ProvinceEnum.PrinceEdwardIsland => PE,
            Definitions.Enums.ProvinceEnum.Quebec => QC,
            Definitions.Enums.ProvinceEnum.Saskatchewan => SK,
            Definitions.Enums.ProvinceEnum.Yukon => YT,
            _ => throw new ArgumentOutOfRangeException()
        };
    }
    
    /// <summary>
    /// Yields the same two letters as the API member names, as plain strings, without going through
    /// the API enum; for example NewfoundlandAndLabrador gives "NL".
    /// </summary>
    public static string ToProvinceIndicative(this Definitions.Enums.ProvinceEnum apiEnum)
    {
        return apiEnum switch
        {
            Definitions.Enums.ProvinceEnum.Alberta => "AB",
            Definitions.Enums.ProvinceEnum.BritishColumbia => "BC",
            Definitions.Enums.ProvinceEnum.Manitoba => "MB",
            Definitions.Enums.ProvinceEnum.NewBrunswick => "NB",
            Definitions.Enums.ProvinceEnum.NewfoundlandAndLabrador => "NL",
            Definitions.Enums.ProvinceEnum.NovaScotia => "NS",
            Definitions.Enums.ProvinceEnum.NorthwestTerritories => "NT",
            Definitions.Enums.ProvinceEnum.Nunavut => "NU",
            Definitions.Enums.ProvinceEnum.Ontario => "ON",
            Definitions.Enums.ProvinceEnum.PrinceEdwardIsland => "PE",
            Definitions.Enums.ProvinceEnum.Quebec => "QC",
            Definitions.Enums.ProvinceEnum.Saskatchewan => "SK",
            Definitions.Enums.ProvinceEnum.Yukon => "YT",
            _ => throw new ArgumentOutOfRangeException()
        };
    }
}
