namespace Food.Pages.DebugPages.DesignSystemPages;

/// <summary>
/// Design-system gallery: the text buttons, light and dark.
/// </summary>
public partial class TextButtonsPage : BaseComponentPage
{
    public TextButtonsPage()
    {
        InitializeComponent();
        BindingContext = this;
    }
}
