/*
 * Givex card number and id; GetCardsResponseApiModel compares the number to mark legacy cards.
 */
namespace Food.Gateway.APIClient.Models.Account
{
    public class GivexApiModel
    {
        public string GivexCardNumber { get; set; }
        public string GivexId { get; set; }
    }
}
