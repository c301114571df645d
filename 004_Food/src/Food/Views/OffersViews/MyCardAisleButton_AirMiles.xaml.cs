/*
 * Code-behind for the AirMiles aisle button; its constructor only loads the XAML layout.
 */
namespace Food.Views.OffersViews;

public partial class MyCardAisleButton_AirMiles : MyCardAisleButton
{
	public MyCardAisleButton_AirMiles()
	{
		InitializeComponent();
	}
}
