using Food.Definitions.Models.Biometric;
using System;
using System.Linq;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The biometric API answered with errors; the message is the text of the first one.
/// </summary>
public class RegisterDeviceFailureException : Exception
{
    public RegisterDeviceFailureException(BiometricErrorResponseModel response)
        : base(response?.Messages?.FirstOrDefault()?.Text ?? "RegisterDevice failed")
    {
        Response = response;
    }

    public BiometricErrorResponseModel Response { get; }
}
