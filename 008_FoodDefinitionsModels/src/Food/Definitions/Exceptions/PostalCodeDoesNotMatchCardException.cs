using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The postal code given is not the one of the card.
/// </summary>
public class PostalCodeDoesNotMatchCardException : Exception
{
    public PostalCodeDoesNotMatchCardException(string message) : base(message)
    {
    }

    public PostalCodeDoesNotMatchCardException(string message, Exception inner) : base(message, inner)
    {
    }
}
