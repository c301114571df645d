/*
 * Builds the page from its XAML markup and makes the page its own binding source.
 */
namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class LinkButtonsPage : BaseComponentPage
{
    public LinkButtonsPage()
    {
        InitializeComponent();
        // Bindings in the markup resolve against this page's own properties.
        BindingContext = this;
    }
}
