/*
 * Loads the search bar samples from the XAML and makes the page its own binding context.
 */
using Food.Definitions;
using JalbeRa.Controls;

namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class SearchBarsPage : BaseComponentPage
{

    public SearchBarsPage()
    {
        this.InitializeComponent();
        BindingContext = this;
    }
}
