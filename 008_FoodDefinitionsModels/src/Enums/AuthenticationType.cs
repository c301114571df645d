namespace Food.Definitions.Enums;

/// <summary>
/// How the user signed in (or is to sign in); Refresh is the default for a restored session.
/// </summary>
public enum AuthenticationType
{
    Refresh,
    Password,
    Biometrics,
    Anonymous,
    Auth0,
    Normal,
    All,
    QR,
    SignUp,
}
