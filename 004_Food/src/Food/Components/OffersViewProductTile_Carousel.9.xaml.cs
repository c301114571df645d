using Food.Resources;

namespace Food.Components
{
	public partial class OffersViewProductTile_Carousel : ContentView
	{
	}
}
