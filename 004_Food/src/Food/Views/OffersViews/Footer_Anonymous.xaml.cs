/*
 * Code-behind for an offers footer view that only loads its compiled XAML layout.
 */
using Food.Resources;
using JalbeRa.Controls;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class Footer_Anonymous : CustomContentView
{
    public Footer_Anonymous()
    {
        InitializeComponent();
    }
}
