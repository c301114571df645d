using JalbeRa.Controls;

namespace Food.Pages.DebugPages.FeaturePages;

/// <summary>
/// Logic for creating a <see cref="JalbeRa.Controls.CustomContentPage"/> for masks
/// </summary>
public partial class EntryMasksPage : CustomContentPage
{
    /// <summary>
    /// Constructor for the <see cref="EntryMasksPage"/>
    /// </summary>
    public EntryMasksPage()
    {
        InitializeComponent();
        // The title view binds to Title on this page type, which needs the page as binding
        // context.
        BindingContext = this;
    }
}
