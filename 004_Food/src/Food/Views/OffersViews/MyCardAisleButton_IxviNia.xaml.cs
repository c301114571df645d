/*
 * Code-behind for the IxviNia aisle button; its constructor only loads the XAML layout.
 */
namespace Food.Views.OffersViews;

public partial class MyCardAisleButton_IxviNia : MyCardAisleButton
{
    public MyCardAisleButton_IxviNia()
	{
		InitializeComponent();
	}
}
