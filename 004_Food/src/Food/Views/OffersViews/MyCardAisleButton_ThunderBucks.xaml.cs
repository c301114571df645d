/*
 * Compiled-XAML subclass of MyCardAisleButton; its constructor just builds the visual tree
 * declared in the paired markup.
 */
using Microsoft.Maui.Controls.Xaml;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class MyCardAisleButton_ThunderBucks : MyCardAisleButton
{
	public MyCardAisleButton_ThunderBucks()
	{
		InitializeComponent();
	}
}
