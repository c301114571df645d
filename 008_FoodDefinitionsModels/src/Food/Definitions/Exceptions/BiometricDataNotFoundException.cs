using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The keys of biometric sign-in are missing on this device, so biometric sign-in must be set up again.
/// </summary>
public class BiometricDataNotFoundException : Exception
{
    public BiometricDataNotFoundException(string message) : base(message)
    {
    }

    public BiometricDataNotFoundException(string message, Exception inner) : base(message, inner)
    {
    }
}
