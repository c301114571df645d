/*
 * Loads the page's XAML content and makes the page itself the source for its bindings.
 */
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.DesignSystemPages
{
    public partial class ImagesPage : BaseComponentPage
    {
        public ImagesPage()
        {
            InitializeComponent();
            // XAML bindings without an explicit source resolve against this page's own members.
            BindingContext = this;
        }
    }
}
