/*
 * Copies one price-line part into display values for a product tile: its text, strike-out flag,
 * image path, and a colour mapped from the part's colour enum.
 */
using Food.Definitions.Models.Products;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Graphics;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.ProductsCarouselViewModel;

public class ProductLinePartViewModel : BaseViewModel
{
	public string Text { get; }
	public bool IsStrikeout { get; }
	public string ImgPath { get; }
	public Color Color { get; }
	/// <summary>
	/// Derived from IsStrikeout so the view can bind the text decoration directly.
	/// </summary>
	public TextDecorations TextDecorations => IsStrikeout ? TextDecorations.Strikethrough : TextDecorations.None;

	public ProductLinePartViewModel(ProductModel.ProductLineModel.ProductLinePartModel productLinePartModel)
	{
		Text = productLinePartModel.Text;
		IsStrikeout = productLinePartModel.IsStrikeout;
		ImgPath = productLinePartModel.ImgPath;
		// Gray and Red map to their theme colours; any other enum value falls back to the charcoal
		// colour.
		Color = productLinePartModel.Color switch
		{
			Definitions.Enums.ColorEnum.Gray => StaticResource.GrayTextColor,
			Definitions.Enums.ColorEnum.Red => StaticResource.PrimaryRedColor,
			_ => StaticResource.PrimaryCharcoalColor,
		};
	}
}
