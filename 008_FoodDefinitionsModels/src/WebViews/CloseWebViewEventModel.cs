/*
 * Payload of a web view close event: status text, an HTTP status code that may be absent, and
 * optional card details.
 */
using Newtonsoft.Json;

namespace Food.Definitions.Models.WebViews
{
    public class CloseWebViewEventModel
    {
        public string Status { get; set; }

        public int? HttpStatusCode { get; set; }

        public CardInfoEventModel CardInfo { get; set; }
    }
}
