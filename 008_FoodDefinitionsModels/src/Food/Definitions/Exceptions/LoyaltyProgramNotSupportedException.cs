using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The account's loyalty program is not served by this app.
/// </summary>
public class LoyaltyProgramNotSupportedException : Exception
{
    public LoyaltyProgramNotSupportedException(string message, Exception inner) : base(message, inner)
    {
    }
}
