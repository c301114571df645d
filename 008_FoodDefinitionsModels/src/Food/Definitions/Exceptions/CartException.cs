using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The cart cannot be read or changed, e.g. it does not exist.
/// </summary>
public class CartException : Exception
{
    public CartException(string message) : base(message)
    {
    }
}
