namespace JalbeRa.Definitions.Exceptions;

/// <summary>
/// The message is always "Network unavailable". RequestRetry is false unless the thrower passes
/// true; a retry it requests is offered to the user as the other retryable failures are.
/// </summary>
public class NetworkUnavailableException : RetryableException
{
    public NetworkUnavailableException(bool requestRetry = false) : base(null, "Network unavailable", requestRetry)
    {
    }

    public NetworkUnavailableException(Exception inner, bool requestRetry = false) : base(inner, "Network unavailable", requestRetry)
    {
    }
}
