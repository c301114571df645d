/*
 * Loads the page's XAML layout, then makes the page its own binding context.
 */
using Food.Components;
using JalbeRa;
using static Microsoft.Maui.Controls.LayoutOptions;
using static JalbeRa.Extensions.VisualElementExtensions;


namespace Food.Pages.DebugPages.DesignSystemPages;


public partial class TagsPage : BaseComponentPage
{
    public TagsPage()
    {
        InitializeComponent();

        // Markup bindings here resolve against this page's own properties.
        BindingContext = this;
    }
}
