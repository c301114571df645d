using Food.Definitions.Enums;
using Food.Definitions.Models.Cards;
using Food.Gateway.APIClient.Enums;
using Food.Gateway.APIClient.Models;

namespace Food.CanadaPost.Gateways.ApiModels;

/// <summary>
/// One address of the service's retrieve reply; the reply holds it once per language ("ENG",
/// "FRE").
/// </summary>
public class CanadaPostResultApiModel
{
    public string Id { get; set; }

    public string Language { get; set; }

    public string Line1 { get; set; }

    public string Line2 { get; set; }

    public string City { get; set; }

    public string ProvinceCode { get; set; }

    public string PostalCode { get; set; }

    /// <summary>
    /// The service knows no phone numbers, so both stay null. The province comes from its two-letter
    /// code, read as the grocery API's province code; an unknown code gives NotSpecified.
    /// </summary>
    public CardAddressModel ToBusiness() => new(Line1, Line2, PostalCode, City,
        Enum.TryParse(ProvinceCode, true, out AddressProvinceEnum province) ? province.ToBusiness() : ProvinceEnum.NotSpecified,
        null,
        null);
}
