/*
 * Mutable screen-render timing record. GetTrackingInfo puts the view name, the boxed int duration
 * and the device details into a new dictionary with snake_case keys.
 */
using System.Collections.Generic;

namespace Food.Definitions.Models.Tracking
{
	public class ViewPerformanceModel
	{
		public string ViewName { get; set; } = string.Empty;
		public int DurationMs { get; set; }
		public string OsVersion { get; set; } = string.Empty;
		public string DeviceModel { get; set; } = string.Empty;
		public string NetworkType { get; set; } = string.Empty;

		public Dictionary<string, object> GetTrackingInfo()
		{
			return new Dictionary<string, object>
			{
				{ "view_name", ViewName },
				{ "duration_ms", DurationMs },
				{ "os_version", OsVersion },
				{ "device_model", DeviceModel },
				{ "network_type", NetworkType }
			};
		}
	}
}
