/*
 * Mutable web view load timing record. GetTrackingInfo reports Url under "webview_url", together
 * with the boxed int duration and the device details, in a new dictionary.
 */
using System.Collections.Generic;

namespace Food.Definitions.Models.Tracking
{
	public class WebViewPerformanceModel
	{
		public string Url { get; set; } = string.Empty;
		public int DurationMs { get; set; }
		public string OsVersion { get; set; } = string.Empty;
		public string DeviceModel { get; set; } = string.Empty;
		public string NetworkType { get; set; } = string.Empty;

		public Dictionary<string, object> GetTrackingInfo()
		{
			return new Dictionary<string, object>
			{
				{ "webview_url", Url },
				{ "duration_ms", DurationMs },
				{ "os_version", OsVersion },
				{ "device_model", DeviceModel },
				{ "network_type", NetworkType }
			};
		}
	}
}
