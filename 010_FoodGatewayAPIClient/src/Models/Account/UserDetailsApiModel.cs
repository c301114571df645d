/*
 * Turns the signed-in user's API record into a tuple of business values: the account details, the
 * store id and the mapped loyalty program. The same LoyaltyProgram code drives two separate
 * mappings: the AuthenticationStatus switch here and ToBusiness in ApiLoyaltyProgramExtensions. A
 * new program code therefore needs an arm in both places, or it falls to IsIncomplete here and
 * None there.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Gateway.APIClient.Enums;

namespace Food.Gateway.APIClient.Models.Account
{
    public class UserDetailsApiModel
    {
        public string Email { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public bool HasSubstitutionAllowed { get; set; }
        public ApiLoyaltyProgram LoyaltyProgram { get; set; }
        public long RegisteredAccountId { get; set; }
        public string SubjectId { get; set; }
        public UserStoreApiModel UserStore { get; set; }
        public string TypeEcom { get; set; }


        /// <summary>
        /// A null UserStore gives a null store id. SyveLin, BranoZo and Dortevik all yield
        /// IsSyveLin, while any undefined numeric code, such as 5, yields IsIncomplete.
        /// </summary>
        public (AccountUserDetailsModel accountUserDetailsModel, long? userStoreId, LoyaltyProgramEnum loyaltyProgramEnum) ToBusiness()
        {
            AccountUserDetailsModel accountUserDetailsModel = new AccountUserDetailsModel(
                this.FirstName,
                this.LastName,
                this.Email,
                this.LoyaltyProgram switch
                {
                    ApiLoyaltyProgram.SyveLin => AuthenticationStatus.IsSyveLin,
                    ApiLoyaltyProgram.BranoZo => AuthenticationStatus.IsSyveLin,
                    ApiLoyaltyProgram.Dortevik => AuthenticationStatus.IsSyveLin,
                    ApiLoyaltyProgram.AirMiles => AuthenticationStatus.IsAirmiles,
                    ApiLoyaltyProgram.ThunderBucks => AuthenticationStatus.IsThunderBucks,
                    ApiLoyaltyProgram.SansDortevik => Definitions.Enums.AuthenticationStatus.IsSans,
                    _ => AuthenticationStatus.IsIncomplete
                }
            );

            return
            (
                accountUserDetailsModel,
                UserStore?.Id,
                LoyaltyProgram.ToBusiness()
            );
        }
    }
}
