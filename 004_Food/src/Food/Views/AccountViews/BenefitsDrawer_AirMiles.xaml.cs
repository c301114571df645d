namespace Food.Views.AccountViews;

public partial class BenefitsDrawer_AirMiles : Components.BottomDrawer
{
	public BenefitsDrawer_AirMiles()
	{
		// Builds the XAML layout; named elements are null until this runs.
		InitializeComponent();
	}

	/// <summary>The top button and the bottom one both close the drawer.</summary>
	private async void CloseButton_Clicked(object sender, EventArgs e) => await HandleExceptionAsync(CloseAsync);
}
