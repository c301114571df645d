/*
 * Pins the results of IsASession, IsConnected and IsMember for each AuthenticationStatus, on both
 * plain and nullable values, and the enum order around LocalyRecognized. In the table, None is
 * nothing, Anonymous through UnauthenticatedLockedOut are only sessions, Connected through
 * NotMember are connected but not members, and Member onward are members as well.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Xunit;

namespace Food.Tests.Definitions;

/// <summary>
/// The session, sign-in and membership checks rest on the order of AuthenticationStatus.
/// </summary>
public class AuthenticationStatusTests
{
    [Theory]
    [InlineData(AuthenticationStatus.None, false, false, false)]
    [InlineData(AuthenticationStatus.Anonymous, true, false, false)]
    [InlineData(AuthenticationStatus.Unauthenticated, true, false, false)]
    [InlineData(AuthenticationStatus.UnauthenticatedLockedOut, true, false, false)]
    [InlineData(AuthenticationStatus.Connected, true, true, false)]
    [InlineData(AuthenticationStatus.IsSans, true, true, false)]
    [InlineData(AuthenticationStatus.NotMember, true, true, false)]
    [InlineData(AuthenticationStatus.Member, true, true, true)]
    [InlineData(AuthenticationStatus.Authenticated, true, true, true)]
    [InlineData(AuthenticationStatus.ConnectedViaDortevik, true, true, true)]
    [InlineData(AuthenticationStatus.IsSyveLin, true, true, true)]
    public void Each_status_is_a_session_connected_or_a_member_as_its_group_says(AuthenticationStatus status, bool session, bool connected, bool member)
    {
        Assert.Equal(session, status.IsASession());
        Assert.Equal(connected, status.IsConnected());
        Assert.Equal(member, status.IsMember());

        // The nullable overloads must agree with the plain ones for every non-null status.
        AuthenticationStatus? some = status;
        Assert.Equal((session, connected, member), (some.IsASession(), some.IsConnected(), some.IsMember()));
    }

    [Fact]
    public void No_status_is_neither_a_session_nor_connected_nor_a_member()
    {
        AuthenticationStatus? none = null;

        Assert.False(none.IsASession());
        Assert.False(none.IsConnected());
        Assert.False(none.IsMember());
    }

    [Fact]
    public void Being_known_on_the_device_comes_before_every_signed_in_status()
    {
        // The deep links treat "at least LocalyRecognized" as known and "at most" as not signed in.
        Assert.True(AuthenticationStatus.Anonymous < AuthenticationStatus.LocalyRecognized);
        // LocalyRecognized sits between Anonymous and Connected yet is not connected, as the next
        // line checks.
        Assert.True(AuthenticationStatus.LocalyRecognized < AuthenticationStatus.Connected);
        Assert.False(AuthenticationStatus.LocalyRecognized.IsConnected());
    }
}
