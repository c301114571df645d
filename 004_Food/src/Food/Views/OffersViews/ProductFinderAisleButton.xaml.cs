/*
 * Defines an AisleButton subclass whose XAML layout is compiled at build time.
 */
using Microsoft.Maui.Controls.Xaml;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class ProductFinderAisleButton : AisleButton
{
	public ProductFinderAisleButton()
	{
		InitializeComponent();
	}
}
