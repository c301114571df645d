namespace JalbeRa.Controls;

/// <summary>
/// Web view without a background of its own, so what lies behind it shows wherever the page draws
/// none.
/// </summary>
public class TransparentWebView : WebView
{
	public TransparentWebView()
	{
		BackgroundColor = Colors.Transparent;
	}
}
