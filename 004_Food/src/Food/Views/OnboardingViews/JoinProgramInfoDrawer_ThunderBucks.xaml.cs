/*
 * Bottom drawer whose content is declared in its XAML, which is compiled at build time.
 */
using Food.Services;
using JalbeRa;
using Food.Components;

namespace Food.Views.OnboardingViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class JoinProgramInfoDrawer_ThunderBucks : BottomDrawer
{
	public JoinProgramInfoDrawer_ThunderBucks()
	{
		// Builds the drawer's controls from that XAML.
		InitializeComponent();
	}
}
