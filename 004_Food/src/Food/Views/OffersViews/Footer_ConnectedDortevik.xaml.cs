/*
 * Code-behind for an offers footer view that loads its XAML and binds it to itself.
 */
using JalbeRa.Controls;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class Footer_ConnectedDortevik : CustomContentView
{
    public Footer_ConnectedDortevik()
    {
        InitializeComponent();

        BindingContext = this;
    }
}
