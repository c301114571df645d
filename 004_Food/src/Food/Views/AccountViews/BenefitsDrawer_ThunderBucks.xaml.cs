/*
 * Code-behind for a bottom drawer whose content comes from compiled XAML; it adds only a
 * constructor.
 */
using Food.Components;
using Food.Definitions.Enums;
using Microsoft.Maui.Controls.Shapes;

namespace Food.Views.AccountViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class BenefitsDrawer_ThunderBucks : BottomDrawer
{
	#region Constructors
	public BenefitsDrawer_ThunderBucks()
	{
		// Builds the XAML-defined content, so named elements exist only after this call.
		InitializeComponent();
	}
	#endregion
}
