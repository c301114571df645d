using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The card number is not a valid loyalty card.
/// </summary>
public class InvalidCardException : Exception
{
    public InvalidCardException(string message) : base(message)
    {
    }

    public InvalidCardException(string message, Exception inner) : base(message, inner)
    {
    }
}
