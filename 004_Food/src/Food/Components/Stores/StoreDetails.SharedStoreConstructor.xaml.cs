/*
 * Compiled XAML view that binds its content to the shared detailed store.
 */
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;

namespace Food.Components.Stores;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class StoreDetails : CustomContentView
{
    public StoreDetails()
    {
        InitializeComponent();
        // Read once here, so later reassigning SharedStore.Detailed won't update this view.
        BindingContext = SharedStore.Detailed;
    }
}
