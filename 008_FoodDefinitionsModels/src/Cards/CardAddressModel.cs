/*
 * Immutable postal address for a card, with two street lines, postal code, city, province and
 * separate landline and mobile numbers.
 */
using Food.Definitions.Enums;

namespace Food.Definitions.Models.Cards
{
    public class CardAddressModel
    {
        /// <summary>
        /// Every value is stored exactly as passed; nothing formats or validates the postal code or
        /// phone numbers, so any normalization has to happen before construction.
        /// </summary>
        public CardAddressModel(
            string line1,
            string line2,
            string postalCode,
            string city,
            ProvinceEnum province,
            string landlinePhoneNumber,
            string mobilePhoneNumber)
        {
            Line1 = line1;
            Line2 = line2;
            PostalCode = postalCode;
            City = city;
            Province = province;
            LandlinePhoneNumber = landlinePhoneNumber;
            MobilePhoneNumber = mobilePhoneNumber;
        }

        public string Line1 { get; }
        public string Line2 { get; }
        public string PostalCode { get; }
        public string City { get; }
        public ProvinceEnum Province { get; }
        public string LandlinePhoneNumber { get; }
        public string MobilePhoneNumber { get; }
    }
}
