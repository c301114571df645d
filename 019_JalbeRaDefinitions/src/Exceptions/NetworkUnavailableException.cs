namespace JalbeRa.Definitions.Exceptions;

/// <summary>
/// The message is always "Network unavailable". RequestRetry is false unless the thrower passes
/// true.
/// </summary>
public class NetworkUnavailableException : Exception
{
    public bool RequestRetry { get; }

    public NetworkUnavailableException(bool requestRetry = false) : base("Network unavailable")
    {
        RequestRetry = requestRetry;
    }

    public NetworkUnavailableException(Exception inner, bool requestRetry = false) : base("Network unavailable", inner)
    {
        RequestRetry = requestRetry;
    }
}
