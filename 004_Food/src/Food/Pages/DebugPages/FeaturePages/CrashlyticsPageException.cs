namespace Food.Pages.DebugPages.FeaturePages;

/// <summary>
/// The exception the crash-reporting test page throws on purpose, with the text typed on the page.
/// </summary>
public class CrashlyticsPageException(string message) : Exception(message);
