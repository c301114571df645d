/*
 * Code-behind for the loading page's middle section; the constructor loads its XAML layout.
 */
namespace Food.BranoZo.Pages.LoadingPage;

public partial class MiddleSection : ContentView
{
    public MiddleSection()
    {
        InitializeComponent();
    }
}
