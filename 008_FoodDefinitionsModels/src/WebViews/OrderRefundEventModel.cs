/*
 * Web view refund message that carries only its Event string.
 */
using Newtonsoft.Json;

namespace Food.Definitions.Models.WebViews
{
	public class OrderRefundEventModel
	{
		public string Event { get; set; }
	}
}
