using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// No card of the member was found to put into the wallet.
/// </summary>
public class WalletCardNotFoundException : Exception
{
    public WalletCardNotFoundException(string message, Exception inner) : base(message, inner)
    {
    }
}
