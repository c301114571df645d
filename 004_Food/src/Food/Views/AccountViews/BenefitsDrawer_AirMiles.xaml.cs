namespace Food.Views.AccountViews;

public partial class BenefitsDrawer_AirMiles : Components.BottomDrawer
{
	public BenefitsDrawer_AirMiles()
	{
		// Builds the XAML layout; named elements are null until this runs.
		InitializeComponent();
	}
}
