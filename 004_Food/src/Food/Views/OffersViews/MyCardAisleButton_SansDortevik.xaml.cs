/*
 * Compiled-XAML subclass of MyCardAisleButton whose code-behind does nothing beyond loading its
 * own markup.
 */
using Microsoft.Maui.Controls.Xaml;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class MyCardAisleButton_SansDortevik : MyCardAisleButton
{
	public MyCardAisleButton_SansDortevik()
	{
		InitializeComponent();
	}
}
