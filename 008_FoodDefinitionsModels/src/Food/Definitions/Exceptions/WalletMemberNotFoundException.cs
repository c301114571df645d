using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The member was not found when making the wallet pass.
/// </summary>
public class WalletMemberNotFoundException : Exception
{
    public WalletMemberNotFoundException(string message, Exception inner) : base(message, inner)
    {
    }
}
