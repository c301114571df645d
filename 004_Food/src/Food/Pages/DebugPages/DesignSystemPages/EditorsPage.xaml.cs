/*
 * Loads a compiled XAML page whose scroll view takes the page as its binding context.
 */
using Microsoft.Maui.Controls.Xaml;

namespace Food.Pages.DebugPages.DesignSystemPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class EditorsPage : BaseComponentPage
{
    public EditorsPage()
    {
        InitializeComponent();
        // This must run after InitializeComponent, which creates the named scroll view.
        EditorsPageScrollView.BindingContext = this;
    }
}
