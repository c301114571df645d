/*
 * Builds a Span whose text and text decorations are bound to a ProductLinePartViewModel, for use
 * in the carousel tile's product line.
 */
using Food.Application.Enums;
using Food.Application.ViewModels.Offers;
using Food.Application.ViewModels.Offers.ProductsCarouselViewModel;
using Microsoft.Maui.Controls;

namespace Food.Components;

public partial class OffersViewProductTile_Carousel : ContentView
{

	private static Span CreateProductLinePartSpan()
	{
		var span = new Span();
		// The typed bindings read from the span's binding context, so values appear only once that
		// context is a ProductLinePartViewModel.
		span.SetBinding(Span.TextProperty, static (ProductLinePartViewModel part) => part.Text);
		span.SetBinding(Span.TextDecorationsProperty, static (ProductLinePartViewModel part) => part.TextDecorations);
		return span;
	}
}
