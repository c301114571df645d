/*
 * Mutable app-start timing record. GetTrackingInfo returns a new dictionary with snake_case keys,
 * and the int DurationMs is stored boxed under "duration_ms", with 0 when it was never set.
 */
using System.Collections.Generic;

namespace Food.Definitions.Models.Tracking
{
	public class AppStartPerformanceModel
	{
		public string Method { get; set; } = string.Empty;
		public int DurationMs { get; set; }
		public string OsVersion { get; set; } = string.Empty;
		public string DeviceModel { get; set; } = string.Empty;
		public string NetworkType { get; set; } = string.Empty;

		public Dictionary<string, object> GetTrackingInfo()
		{
			return new Dictionary<string, object>
			{
				{ "method", Method },
				{ "duration_ms", DurationMs },
				{ "os_version", OsVersion },
				{ "device_model", DeviceModel },
				{ "network_type", NetworkType }
			};
		}
	}
}
