using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The store's loyalty program is not the account's.
/// </summary>
public class StoreLoyaltyDoesNotMatchAccountLoyaltyException : Exception
{
    public StoreLoyaltyDoesNotMatchAccountLoyaltyException(string message) : base(message)
    {
    }
}
