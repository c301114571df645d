/*
 * Loads the page's XAML, then binds its scroll view to the page.
 */
namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class ColorsPage : BaseComponentPage
{
    public ColorsPage()
    {
        this.InitializeComponent();
        // Must follow InitializeComponent, which creates this named scroll view.
        this.ColorsPageScrollView.BindingContext = this;
    }
}
