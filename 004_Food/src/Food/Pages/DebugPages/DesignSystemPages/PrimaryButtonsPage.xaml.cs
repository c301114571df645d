namespace Food.Pages.DebugPages.DesignSystemPages;

/// <summary>
/// Design-system gallery: the primary buttons, light and dark.
/// </summary>
public partial class PrimaryButtonsPage : BaseComponentPage
{
    public PrimaryButtonsPage()
    {
        InitializeComponent();
        BindingContext = this;
    }
}
