/*
 * Mutable login timing and outcome record that feeds two differently shaped dictionaries. The
 * result dictionary carries the duration, error reason and success flag. The attempt dictionary
 * carries the entry point but no duration or outcome. Either can be built from the same instance
 * at any time.
 */
using System.Collections.Generic;

namespace Food.Definitions.Models.Tracking
{
	public class AuthenticationPerformanceModel
	{
		public string Method { get; set; } = string.Empty;
		public int DurationMs { get; set; }
		public string OsVersion { get; set; } = string.Empty;
		public string DeviceModel { get; set; } = string.Empty;
		public string NetworkType { get; set; } = string.Empty;
		public bool Success { get; set; }
		public string ErrorReason { get; set; } = string.Empty;
		public string EntryPoint { get; set; } = string.Empty;

		/// <summary>
		/// EntryPoint is left out here; Success is boxed as a bool, and DurationMs is 0 when it was
		/// never set.
		/// </summary>
		public Dictionary<string, object> GetLoginResultTrackingInfo()
		{
			return new Dictionary<string, object>
			{
				{ "method", Method },
				{ "duration_ms", DurationMs },
				{ "os_version", OsVersion },
				{ "device_model", DeviceModel },
				{ "network_type", NetworkType },
				{ "error_reason", ErrorReason },
				{ "success", Success }
			};
		}

		/// <summary>
		/// Carries no duration, success or error reason, so it can be sent before the login
		/// finishes.
		/// </summary>
		public Dictionary<string, object> GetLoginAttemptTrackingInfo()
		{
			return new Dictionary<string, object>
			{
				{ "method", Method },
				{ "entry_point", EntryPoint },
				{ "os_version", OsVersion },
				{ "device_model", DeviceModel },
				{ "network_type", NetworkType }
			};
		}
	}
}
