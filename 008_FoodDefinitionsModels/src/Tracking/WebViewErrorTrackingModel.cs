/*
 * Mutable web view failure record. GetTrackingInfo copies its seven string fields into a new
 * dictionary; Url appears under "webview_url" and the other keys are snake_case forms of the
 * property names.
 */
using System.Collections.Generic;

namespace Food.Definitions.Models.Tracking
{
	public class WebViewErrorTrackingModel
	{
		public string Url { get; set; } = string.Empty;
		public string ErrorType { get; set; } = string.Empty;
		public string ErrorMessage { get; set; } = string.Empty;
		public string NetworkState { get; set; } = string.Empty;
		public string OsVersion { get; set; } = string.Empty;
		public string DeviceModel { get; set; } = string.Empty;
		public string NetworkType { get; set; } = string.Empty;

		public Dictionary<string, object> GetTrackingInfo()
		{
			return new Dictionary<string, object>
			{
				{ "webview_url", Url },
				{ "error_type", ErrorType },
				{ "error_message", ErrorMessage },
				{ "network_state", NetworkState },
				{ "os_version", OsVersion },
				{ "device_model", DeviceModel },
				{ "network_type", NetworkType }
			};
		}
	}
}
