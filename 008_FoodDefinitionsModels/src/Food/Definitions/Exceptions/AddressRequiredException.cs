using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// Linking the card needs the member's address.
/// </summary>
public class AddressRequiredException : Exception
{
    public AddressRequiredException(string message) : base(message)
    {
    }

    public AddressRequiredException(string message, Exception inner) : base(message, inner)
    {
    }
}
