using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The server refused the data of the wallet pass request.
/// </summary>
public class WalletParametersValidationFailedException : Exception
{
    public WalletParametersValidationFailedException(string message, Exception inner) : base(message, inner)
    {
    }
}
