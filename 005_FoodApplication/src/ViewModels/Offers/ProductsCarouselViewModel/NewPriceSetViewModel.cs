/*
 * Turns a product price set model into part view models, each taken from a fixed position in a
 * price line's Parts list. A missing line, missing Parts or a list too short for the position
 * leaves that slot null, and the Has* flags report which slots are filled. Values are read once in
 * the constructor and never change, so no change notices are raised.
 */
using System.Linq;
using Food.Definitions.Models.Products;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.ProductsCarouselViewModel;

public class NewPriceSetViewModel : BaseViewModel
{
	public int Id { get; }
	public NewPriceSetViewModel(ProductModel.PriceSetModel model)
	{
		Id = model.Id;


		// EffectivePrice takes part 0 and EffectivePriceByWeight part 1 of the same line; a
		// one-part line gives a price with no by-weight entry.
		EffectivePrice = CreateProductLinePartViewModel(model.EffectivePrice?.Parts?.FirstOrDefault());
		EffectivePriceByWeight = CreateProductLinePartViewModel(model.EffectivePrice?.Parts?.Skip(1).FirstOrDefault());

		SecondaryPrice = CreateProductLinePartViewModel(model.SecondaryPrice?.Parts?.FirstOrDefault());
		// The member line skips part 0: part 1 is the price and part 2 its description. Example: a
		// three-part member line fills both, while a two-part line leaves the description null.
		MemberPrice = CreateProductLinePartViewModel(model.MemberPrice?.Parts?.Skip(1).FirstOrDefault());
		MemberPriceDescription = CreateProductLinePartViewModel(model.MemberPrice?.Parts?.Skip(2).FirstOrDefault());

		MemberComparisonPrice = CreateProductLinePartViewModel(model.MemberComparisonPrice?.Parts?.FirstOrDefault());
		RegularPrice = CreateProductLinePartViewModel(model.RegularPrice?.Parts?.FirstOrDefault());
		PotentialPromo = CreateProductLinePartViewModel(model.PotentialPromo?.Parts?.FirstOrDefault());
	}

	public ProductLinePartViewModel EffectivePrice { get; }
	public ProductLinePartViewModel EffectivePriceByWeight { get; }

	public ProductLinePartViewModel SecondaryPrice { get; }
	public ProductLinePartViewModel MemberComparisonPrice { get; }
	public ProductLinePartViewModel RegularPrice { get; }
	public ProductLinePartViewModel PotentialPromo { get; }
	public ProductLinePartViewModel MemberPrice { get; }
	public ProductLinePartViewModel MemberPriceDescription { get; }



	public bool HasEffectivePriceByWeight => EffectivePriceByWeight is not null;
	public bool HasSecondaryPrice => SecondaryPrice is not null;
	public bool HasMemberPrice => MemberPrice is not null;
	public bool HasMemberComparisonPrice => MemberComparisonPrice is not null;
	public bool HasPotentialPromo => PotentialPromo is not null;
	public bool HasRegularPrice => RegularPrice is not null;

	/// <summary>
	/// Null when EffectivePrice is missing.
	/// </summary>
	public string EffectivePriceFirstLine => EffectivePrice?.Text;

	private static ProductLinePartViewModel CreateProductLinePartViewModel(ProductModel.ProductLineModel.ProductLinePartModel part)
	{
		// Returning null instead of an empty view model lets the Has* checks test for presence.
		if (part is null)
			return null;
		return new ProductLinePartViewModel(part);
	}
}
