using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The user must accept the terms and conditions first, on the page at WebViewToOpen.
/// </summary>
public class MustAcceptTermsAndConditionsException : Exception
{
    public MustAcceptTermsAndConditionsException(Uri webViewToOpen)
        : base($"Terms and conditions must be accepted at {webViewToOpen}")
    {
        WebViewToOpen = webViewToOpen;
    }

    public Uri WebViewToOpen { get; }
}
