/*
 * Mutable crash report whose GetTrackingInfo flattens its four string fields into a new dictionary
 * with snake_case keys. Every field starts as an empty string, so the values are null only when a
 * caller sets them to null.
 */
using System.Collections.Generic;

namespace Food.Definitions.Models.Tracking
{
	public class AppCrashTrackingModel
	{
		public string ExceptionType { get; set; } = string.Empty;
		public string OsVersion { get; set; } = string.Empty;
		public string DeviceModel { get; set; } = string.Empty;
		public string NetworkType { get; set; } = string.Empty;

		public Dictionary<string, object> GetTrackingInfo()
		{
			return new Dictionary<string, object>
			{
				{ "exception_type", ExceptionType },
				{ "os_version", OsVersion },
				{ "device_model", DeviceModel },
				{ "network_type", NetworkType }
			};
		}
	}
}
