using Food.Definitions.Enums;
using Food.Definitions.Models.Cards;
using Food.Gateway.APIClient.Enums;

namespace Food.Gateway.APIClient.Models.Account
{
    /// <summary>
    /// Card mailing address in the server's field names.
    /// </summary>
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
        /// A province code that is not one of the thirteen listed gives ProvinceEnum.None.
        /// </summary>
        public CardAddressModel ToBusiness()
        {
            return new CardAddressModel(Address1, Address2, PostalCode, City, ProvinceIndicativeToBusiness(ProvinceId), PhoneNumber, CellPhoneNumber);
        }

        /// <summary>
        /// The country is always set to "CA", whatever the source holds.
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
        /// Matching is exact and case sensitive, so "qc" or a null gives None.
        /// </summary>
        private ProvinceEnum ProvinceIndicativeToBusiness(string provinceIndicative)
        {
            return provinceIndicative switch
            {
                "AB" => ProvinceEnum.AB,
                "BC" => ProvinceEnum.BC,
                "MB" => ProvinceEnum.MB,
                "NB" => ProvinceEnum.NB,
                "NL" => ProvinceEnum.NL,
                "NS" => ProvinceEnum.NS,
                "NT" => ProvinceEnum.NT,
                "NU" => ProvinceEnum.NU,
                "ON" => ProvinceEnum.ON,
                "PE" => ProvinceEnum.PE,
                "QC" => ProvinceEnum.QC,
                "SK" => ProvinceEnum.SK,
                "YT" => ProvinceEnum.YT,
                _ => ProvinceEnum.None
            };
        }
    }
}
