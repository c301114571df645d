/*
 * Builds the item template for aisles in this header: each aisle becomes an AisleButton showing
 * its name, with a large icon-font glyph label as the button's content.
 */
namespace Food.Views.OffersViews
{
	using Food.Application.ViewModels.Aisles;
	using Food.Resources;
	using Microsoft.Maui.Controls;
	using Microsoft.Maui.Controls.Xaml;
	using JalbeRa.Controls;

	[XamlCompilation(XamlCompilationOptions.Compile)]
	public partial class Header_ConnectedNotMember : CustomContentView, IHeader
	{
		private DataTemplate CreateAisleTemplate()
		{
			return new DataTemplate(() =>
			{
				var button = new AisleButton();
				// Binding to "." attaches the whole aisle item to the button, not one of its
				// properties.
				button.SetBinding(Metadata.IterationObjectProperty, new Binding("."));
				button.Clicked += Aisle_Clicked;
				button.SetBinding(AisleButton.TextProperty, new Binding(nameof(AisleViewModel.Name)));

				var glyph = new Label();
				// The label takes its BindingContext from the enclosing AisleButton, so the Glyph
				// and GlyphColor bindings below resolve against that button's aisle.
				glyph.SetBinding(BindableObject.BindingContextProperty, new Binding("BindingContext", source: new RelativeBindingSource(RelativeBindingSourceMode.FindAncestor, typeof(AisleButton))));
				glyph.FontFamily = StaticResource.FontCustomIcons;
				glyph.FontSize = 48d;
				glyph.SetBinding(Label.TextProperty, new Binding(nameof(AisleViewModel.Glyph)));
				glyph.SetBinding(Label.TextColorProperty, new Binding(nameof(AisleViewModel.GlyphColor)));

				button.SetValue(AisleButton.ButtonContentProperty, glyph);
				return button;
			});
		}
	}
}
