/*
 * A chip demo page whose scroll view binds to the page to use its colors.
 */
using Microsoft.Maui.Controls.Xaml;

namespace Food.Pages.DebugPages.DesignSystemPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class ChipsPage : BaseComponentPage
{
    public ChipsPage()
    {
        InitializeComponent();
        ChipsPageScrollView.BindingContext = this;
    }
}
