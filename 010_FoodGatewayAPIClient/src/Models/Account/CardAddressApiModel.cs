/*
 * Converts a card's mailing address between the API shape, which stores the province as a
 * two-letter code string, and the business CardAddressModel, which uses ProvinceEnum. ToBusiness
 * maps the code through a fixed switch. FromBusiness turns the enum back into a code with
 * ToProvinceIndicative and always sets the country to CA. Field names differ on each side, for
 * example Address1 and Line1, or CellPhoneNumber and MobilePhoneNumber.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Cards;
using Food.Gateway.APIClient.Enums;

namespace Food.Gateway.APIClient.Models.Account
{
    public class CardAddressApiModel
    {
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string CellPhoneNumber { get; set; }
        public string City { get; set; }
        public string CountryId { get; set; }
        public string PhoneNumber { get; set; }
        public string PostalCode { get; set; }
        public string ProvinceId { get; set; }

        /// <summary>
        /// A province code that is not one of the thirteen listed gives ProvinceEnum.NotSpecified.
        /// </summary>
        public CardAddressModel ToBusiness()
        {
            // Arguments follow the CardAddressModel constructor order: postal code and city come
            // before the province, and the landline number comes before the mobile one; CountryId
            // is not carried over.
            return new CardAddressModel(Address1, Address2, PostalCode, City, ProvinceIndicativeToBusiness(ProvinceId), PhoneNumber, CellPhoneNumber);
        }

        /// <summary>
        /// A null source throws NullReferenceException on the first property read.
        /// </summary>
        public static CardAddressApiModel FromBusiness(CardAddressModel source)
        {
            return new CardAddressApiModel
            {
                Address1 = source.Line1,
                Address2 = source.Line2,
                CellPhoneNumber = source.MobilePhoneNumber,
                City = source.City,
                CountryId = "CA",
                PhoneNumber = source.LandlinePhoneNumber,
                PostalCode = source.PostalCode,
                ProvinceId = source.Province.ToProvinceIndicative()
            };
        }

        /// <summary>
        /// Matching is exact and case-sensitive, so "on", " ON" or null all fall to NotSpecified.
        /// </summary>
        private ProvinceEnum ProvinceIndicativeToBusiness(string provinceIndicative)
        {
            return provinceIndicative switch
            {
                "AB" => ProvinceEnum.Alberta,
                "BC" => ProvinceEnum.BritishColumbia,
                "MB" => ProvinceEnum.Manitoba,
                "NB" => ProvinceEnum.NewBrunswick,
                "NL" => ProvinceEnum.NewfoundlandAndLabrador,
                "NS" => ProvinceEnum.NovaScotia,
                "NT" => ProvinceEnum.NorthwestTerritories,
                "NU" => ProvinceEnum.Nunavut,
                "ON" => ProvinceEnum.Ontario,
                "PE" => ProvinceEnum.PrinceEdwardIsland,
                "QC" => ProvinceEnum.Quebec,
                "SK" => ProvinceEnum.Saskatchewan,
                "YT" => ProvinceEnum.Yukon,
                _ => ProvinceEnum.NotSpecified
            };
        }
    }
}
