namespace Food.Definitions.Enums;

/// <summary>
/// Where the user stands with the app and its loyalty program. The order matters: every later
/// value includes the earlier ones (see AuthenticationStatusExtensions and the comparisons in the
/// deep links), so a new value goes into its group, not at the end.
/// </summary>
public enum AuthenticationStatus
{
    /// <summary>No session at all.</summary>
    None,

    // A session without a signed-in user.
    Anonymous,
    Guest,
    Normal,
    Expired,
    Disconnected,
    RecognizedAccount,
    /// <summary>The first value at which the account is known on this device.</summary>
    LocalyRecognized,
    UnauthenticatedLockedOut,
    UnauthenticatedNotAMember,
    /// <summary>The last value that is not signed in.</summary>
    Unauthenticated,

    // Signed in, without a loyalty membership.
    Connected,
    IsIncomplete,
    IsSans,
    CustomerWithSession,
    EmployeeWithSession,
    EmployeeOnlyCustomerCard,
    Annoyed,
    /// <summary>The last value that is not a member.</summary>
    NotMember,

    // Signed in and a member of the loyalty program.
    Member,
    Authenticated,
    ConnectedViaDortevik,
    LimitedMembership,
    Approved,
    IsSyveLin,
    IsAirmiles,
    IsThunderBucks,
}
