/*
 * Mutable record of the account number used at the last sign-in; the parameterless constructor
 * leaves it null.
 */
namespace Food.Definitions.Models.Authentication
{
    public class LastSignInModel
    {
        public LastSignInModel()
        {
        }

        public LastSignInModel(string accountNumber) : this()
        {
            AccountNumber = accountNumber;
        }

        public string AccountNumber { get; set; }
    }
}
