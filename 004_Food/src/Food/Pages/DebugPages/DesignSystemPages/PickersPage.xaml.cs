namespace Food.Pages.DebugPages.DesignSystemPages;

/// <summary>
/// Design-system gallery: the pickers, filled and outlined, normal and in error.
/// </summary>
public partial class PickersPage : BaseComponentPage
{
    public PickersPage()
    {
        InitializeComponent();
        BindingContext = this;
    }

    public IReadOnlyList<string> Items { get; } = ["First", "Second", "Third"];
}
