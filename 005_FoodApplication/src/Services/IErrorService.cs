using JalbeRa.Definitions.Exceptions;
using JalbeRa.Definitions.Services;

namespace Food.Application.Services;

/// <summary>
/// Interface IErrorService
/// </summary>
public interface IErrorService
{
    /// <summary>
    /// Occurs when [generic network error raised].
    /// </summary>
    event AsyncHandler<ICancellableEvent<RetryableException>> GenericNetworkErrorRaised;

    /// <summary>
    /// Occurs when [network connectivity lost].
    /// </summary>
    event Handler NetworkConnectivityLost;

    /// <summary>
    /// Occurs when [network connectivity gained].
    /// </summary>
    event Handler NetworkConnectivityRetreived;
}
