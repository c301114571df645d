/*
 * Code-behind for a compiled XAML page that binds its markup to itself.
 */
namespace Food.Pages.DebugPages.DesignSystemPages;

using Microsoft.Maui.Graphics;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class LogosPage : BaseComponentPage
{
    #region Constructors

    public LogosPage()
    {
        this.InitializeComponent();
        // Bindings in the markup resolve against this page's own properties.
        this.BindingContext = this;
    }

    #endregion
}
