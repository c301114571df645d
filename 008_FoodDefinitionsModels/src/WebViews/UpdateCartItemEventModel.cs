/*
 * Cart update message from a web view. Sku maps to JSON "id", and EntryNumber and Quantity are
 * nullable so that missing values stay null instead of 0.
 */
using Newtonsoft.Json;

namespace Food.Definitions.Models.WebViews
{
	public class UpdateCartItemEventModel
	{
		[JsonProperty("id")]
		public string Sku { get; set; }

		public int? EntryNumber { get; set; }

		public bool InCart { get; set; }

		public string SelectedOption { get; set; }

		public int? Quantity { get; set; }
	}
}
