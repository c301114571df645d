using Food.Definitions.Exceptions;
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.FeaturePages;

/// <summary>
/// Logic for creating a <see cref="JalbeRa.Controls.CustomContentPage"/> to help test crashlytics
/// </summary>
public partial class CrashlyticsPage : CustomContentPage
{
    /// <summary>
    /// Constructor for <see cref="CrashlyticsPage"/>
    /// </summary>
    public CrashlyticsPage()
    {
        // The XAML binds the title label to Title with x:DataType set to this page, so the page
        // must be its own binding context.
        InitializeComponent();
        BindingContext = this;
    }

    /// <summary>
    /// Event handler when the submit button is clicked
    /// </summary>
    /// <param name="sender"></param>
    /// <param name="e"></param>
    private void SubmitButton_Clicked(object sender, EventArgs e)
    {
        HandleException(() =>
        {
            // A null Entry.Text still produces a message, so the report always carries the typed
            // text or a marker.
            throw new CrashlyticsPageException("CrashlyticsPageException: " + (Entry.Text ?? "(vide)"));
        });
    }
}
