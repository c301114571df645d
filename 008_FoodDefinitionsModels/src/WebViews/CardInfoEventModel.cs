/*
 * Card number and cardholder first and last names, carried as CloseWebViewEventModel.CardInfo.
 */
using Newtonsoft.Json;

namespace Food.Definitions.Models.WebViews
{
    public class CardInfoEventModel
    {
        public string CardNumber { get; set; }

        public string FirstName { get; set; }

        public string LastName { get; set; }
    }
}
