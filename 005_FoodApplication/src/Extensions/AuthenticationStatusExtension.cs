/*
 * Decides whether an authentication status counts as having an active session.
 */
using Food.Definitions.Enums;
using static Microsoft.Maui.Controls.DependencyService;

namespace Food.Application.Extensions
{
    public static class AuthenticationStatusExtension
    {
        public static bool HasSessionActive(this AuthenticationStatus authenticationStatus)
        {
            // The three session statuses and Guest give true; Normal and any other value,
            // including undefined enum values, give false.
            return authenticationStatus switch
            {
                AuthenticationStatus.CustomerWithSession
                or AuthenticationStatus.EmployeeWithSession
                or AuthenticationStatus.EmployeeOnlyCustomerCard => true,

                AuthenticationStatus.Normal => false,
                AuthenticationStatus.Guest => true,
                _ => false,
            };
        }
    }
}
