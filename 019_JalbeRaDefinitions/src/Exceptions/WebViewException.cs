/*
 * Exceptions raised around a MAUI WebView: a plain message-only failure, and a navigation failure
 * that keeps the navigation event and its result.
 */
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace JalbeRa.Definitions.Exceptions;

public class WebViewException : Exception
{
    public WebViewException(string message) : base(message)
    {
    }
}

/// <summary>
/// Navigation may be null; Result holds the WebNavigationResult reported for the failed navigation.
/// </summary>
public class WebViewNavigationException : Exception
{
    public WebNavigationEventArgs? Navigation { get; }
    public WebNavigationResult Result { get; }

    public WebViewNavigationException(WebNavigationEventArgs? navigation, WebNavigationResult result)
    {
        Navigation = navigation;
        Result = result;
    }
}
