/*
 * Tests an AuthenticationStatus by its numeric order: each check is true only when the value is
 * strictly greater than one threshold member.
 */
using Food.Definitions.Enums;

namespace Food.Definitions.Models.Account
{
    public static class AuthenticationStatusExtensions
    {
        public static bool IsASession(this AuthenticationStatus value) => value > AuthenticationStatus.None;
        /// <summary>
        /// The nullable overloads return false for null and otherwise defer to the non-nullable
        /// check.
        /// </summary>
        public static bool IsASession(this AuthenticationStatus? value) => value.HasValue && value.Value.IsASession();

        public static bool IsConnected(this AuthenticationStatus value) => value > AuthenticationStatus.Unauthenticated;
        public static bool IsConnected(this AuthenticationStatus? value) => value.HasValue && value.Value.IsConnected();

        public static bool IsMember(this AuthenticationStatus value) => value > AuthenticationStatus.NotMember;
        public static bool IsMember(this AuthenticationStatus? value) => value.HasValue && value.Value.IsMember();
    }
}
