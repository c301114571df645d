/*
 * Favourite toggle message from a web view; the JsonProperty attribute maps Sku to the JSON key
 * "id".
 */
using Newtonsoft.Json;

namespace Food.Definitions.Models.WebViews
{
	public class FavouriteItemEventModel
	{
		[JsonProperty("id")]
		public string Sku { get; set; }

		public bool InFavourites { get; set; }

		public string SelectedOption { get; set; }

		public int Quantity { get; set; }
	}
}
