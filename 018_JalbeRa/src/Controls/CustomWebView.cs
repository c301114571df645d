namespace JalbeRa.Controls;

/// <summary>
/// The CustomeWebView
/// </summary>
public partial class CustomWebView : WebView
{
}
