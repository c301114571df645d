/*
 * Debug page showing cart indicator components; its XAML binds against the page itself.
 */
using Food.Components;
using Food.Pages.DebugPages.DesignSystemPages;
using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Pages.DebugPages.FeaturePages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CartIndicatorsPage : BaseComponentPage
{
    public CartIndicatorsPage()
    {
        InitializeComponent();
        // Makes the page its own binding source, so XAML bindings resolve against the page's
        // properties.
        BindingContext = this;
    }
}
