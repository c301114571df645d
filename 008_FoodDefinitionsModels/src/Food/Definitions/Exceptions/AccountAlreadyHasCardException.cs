using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The account already has a loyalty card, so no other can be linked.
/// </summary>
public class AccountAlreadyHasCardException : Exception
{
    public AccountAlreadyHasCardException(string message) : base(message)
    {
    }

    public AccountAlreadyHasCardException(string message, Exception inner) : base(message, inner)
    {
    }
}
