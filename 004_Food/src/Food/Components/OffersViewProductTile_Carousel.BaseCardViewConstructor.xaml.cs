/*
 * Partial ContentView whose constructor only loads the visual tree declared in its XAML.
 */
using Food.Application.Contracts.Dto.Catalog.Products;
using Food.Models;
using Food.Resources;
using Food.Services.Nomenclature;

namespace Food.Components
{
	public partial class OffersViewProductTile_Carousel : ContentView
	{
		public OffersViewProductTile_Carousel()
		{
			// Creates the XAML elements; named element fields stay null until this runs.
			InitializeComponent();
		}
	}
}
