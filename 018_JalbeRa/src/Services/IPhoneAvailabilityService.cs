/*
 * Declares a single async check that reports whether the device is supported.
 */
using System.Threading.Tasks;

namespace JalbeRa.Services;

public interface IPhoneAvailabilityService
{
    Task<bool> IsDeviceSupportedAsync();
}
