using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The wallet pass could not be made.
/// </summary>
public class WalletErrorOccuredException : Exception
{
    public WalletErrorOccuredException(string message, Exception inner) : base(message, inner)
    {
    }
}
