using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The account has no client id at the store chain, so the request cannot be served.
/// </summary>
public class MissingValroliaClientIdException : Exception
{
    public MissingValroliaClientIdException(string message, Exception inner) : base(message, inner)
    {
    }
}
