/*
 * Shows a debug page of three switches, where each tap handler inverts one switch's IsToggled and
 * the page binds against itself.
 */
namespace Food.Pages.DebugPages.DesignSystemPages;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class SwitchesPage : BaseComponentPage
{
	public SwitchesPage()
	{
		InitializeComponent();
		BindingContext = this;
	}

	/// <summary>
	/// Negating the current value makes every tap a toggle, whichever state the switch was in.
	/// </summary>
	private void FirstLabel_Tapped(object sender, System.EventArgs e)
	{
		FirstSwitch.IsToggled = !FirstSwitch.IsToggled;
	}

	private void SecondLabel_Tapped(object sender, System.EventArgs e)
	{
		SecondSwitch.IsToggled = !SecondSwitch.IsToggled;
	}

	private void ThirdLabel_Tapped(object sender, System.EventArgs e)
	{
		ThirdSwitch.IsToggled = !ThirdSwitch.IsToggled;
	}
}
