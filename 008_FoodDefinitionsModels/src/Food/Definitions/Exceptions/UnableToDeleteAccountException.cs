using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The server refused to delete the account; the message tells why.
/// </summary>
public class UnableToDeleteAccountException : Exception
{
    public UnableToDeleteAccountException(string message, Exception inner) : base(message, inner)
    {
    }
}
