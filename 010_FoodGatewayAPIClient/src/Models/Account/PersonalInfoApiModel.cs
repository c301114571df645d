/*
 * Wraps the birth year from the API and copies it into a PersonalInfoModel.
 */
using Food.Definitions.Models.Account;

namespace Food.Gateway.APIClient.Models.Account
{
    public class PersonalInfoApiModel
    {
        public int BirthYear { get; set; }

        public PersonalInfoModel ToBusiness()
        {
            return new PersonalInfoModel(BirthYear);
        }
    }
}
