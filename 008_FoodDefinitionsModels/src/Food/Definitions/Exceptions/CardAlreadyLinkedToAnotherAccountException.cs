using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The loyalty card belongs to another account.
/// </summary>
public class CardAlreadyLinkedToAnotherAccountException : Exception
{
    public CardAlreadyLinkedToAnotherAccountException(string message) : base(message)
    {
    }

    public CardAlreadyLinkedToAnotherAccountException(string message, Exception inner) : base(message, inner)
    {
    }
}
