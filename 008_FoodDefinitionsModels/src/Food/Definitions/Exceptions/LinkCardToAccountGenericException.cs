using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// Linking the card failed for a reason the server gives in the message.
/// </summary>
public class LinkCardToAccountGenericException : Exception
{
    public LinkCardToAccountGenericException(string message, Exception inner) : base(message, inner)
    {
    }
}
