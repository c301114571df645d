using Food.Application.Contracts.Dto.Catalog.Products;
using Food.Resources;

namespace Food.Components
{
	public partial class OffersViewProductTile_Carousel : ContentView
	{
	}
}
