/*
 * Loads a compiled XAML page that is its own binding context.
 */
using Microsoft.Maui.Controls.Xaml;

namespace Food.Pages.DebugPages.DesignSystemPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class EntriesPage : BaseComponentPage
{
    public EntriesPage()
    {
        InitializeComponent();
        // Bindings in the XAML then resolve against the page's own members.
        BindingContext = this;
    }
}
