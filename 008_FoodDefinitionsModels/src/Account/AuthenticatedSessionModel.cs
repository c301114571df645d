/*
 * Carries the outcome of a sign-in: whether it authenticated, whether the user is new, and whether
 * biometric data was lost.
 */
namespace Food.Definitions.Models.Account
{
    public class AuthenticatedSessionModel
    {
        /// <summary>
        /// BiometricDataLost stays false with this overload.
        /// </summary>
        public AuthenticatedSessionModel(bool authenticated, bool isNewUser)
        {
            Authenticated = authenticated;
            IsNewUser = isNewUser;
        }

        public AuthenticatedSessionModel(bool authenticated, bool isNewUser, bool biometricDataLost)
        {
            Authenticated = authenticated;
            IsNewUser = isNewUser;
            BiometricDataLost = biometricDataLost;
        }

        public bool Authenticated { get; set; }
        public bool IsNewUser { get; set; }
        public bool BiometricDataLost { get; set; }
    }
}
