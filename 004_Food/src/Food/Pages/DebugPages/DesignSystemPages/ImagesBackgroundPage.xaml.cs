/*
 * Loads the page's XAML and makes the page its own binding source.
 */
namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class ImagesBackgroundPage
{
    public ImagesBackgroundPage()
    {
        InitializeComponent();
        // XAML bindings resolve against this page's own properties.
        BindingContext = this;
    }
}
