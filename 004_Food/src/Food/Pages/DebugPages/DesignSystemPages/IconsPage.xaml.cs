
/*
 * Loads the page's markup and binds it to the page itself.
 */
namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class IconsPage : BaseComponentPage
{
    public IconsPage()
    {
        InitializeComponent();
        BindingContext = this;
    }
}
