/*
 * Pairs a tracking page identifier with a content group; the constructor sets both, and both can
 * be reassigned afterwards.
 */
namespace Food.Definitions.Models.WebViews
{
	public class WebViewTrackingLinkModel
	{
		public WebViewTrackingLinkModel(string trackingPageId, string contentGroup)
		{
			TrackingPageId = trackingPageId;
			ContentGroup = contentGroup;
		}

		public string TrackingPageId { get; set; }
		public string ContentGroup { get; set; }
	}
}
