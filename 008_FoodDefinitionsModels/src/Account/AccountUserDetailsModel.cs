/*
 * Mutable holder for a user's name, email and authentication status, with nullable warnings turned
 * off so its strings may stay null.
 */
#nullable disable

using Food.Definitions.Enums;

namespace Food.Definitions.Models.Account
{
    public class AccountUserDetailsModel
    {
        /// <summary>
        /// Leaves every string null and AuthenticationStatus at the enum's zero value until the
        /// properties are set.
        /// </summary>
        public AccountUserDetailsModel()
        {
        }

        public AccountUserDetailsModel(string firstName, string lastName, string email, AuthenticationStatus authenticationStatus)
        {
            FirstName = firstName;
            LastName = lastName;
            Email = email;
            AuthenticationStatus = authenticationStatus;
        }

        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string Email { get; set; }
        public AuthenticationStatus AuthenticationStatus { get; set; }
    }
}
