/*
 * Page whose constructor only loads the layout defined in its XAML.
 */
using Food.Components.Biometrics;

namespace Food.Pages.DebugPages.DesignSystemPages;

public partial class BiometricsOptionPage : BaseComponentPage
{
	public BiometricsOptionPage()
	{
		// Builds the XAML-declared elements, so it must run before anything uses them.
		InitializeComponent();
	}
}
