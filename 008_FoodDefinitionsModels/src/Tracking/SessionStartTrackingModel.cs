/*
 * Mutable session-start record. GetTrackingInfo copies its five string fields into a new
 * dictionary with snake_case keys, and each field defaults to an empty string.
 */
using System.Collections.Generic;

namespace Food.Definitions.Models.Tracking
{
	public class SessionStartTrackingModel
	{
		public string UserId { get; set; } = string.Empty;
		public string OsVersion { get; set; } = string.Empty;
		public string DeviceModel { get; set; } = string.Empty;
		public string NetworkType { get; set; } = string.Empty;
		public string AppVersion { get; set; } = string.Empty;

		public Dictionary<string, object> GetTrackingInfo()
		{
			return new Dictionary<string, object>
			{
				{ "user_id", UserId },
				{ "os_version", OsVersion },
				{ "device_model", DeviceModel },
				{ "network_type", NetworkType },
				{ "app_version", AppVersion }
			};
		}
	}
}
