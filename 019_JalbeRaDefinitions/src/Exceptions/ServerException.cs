/*
 * Retryable exception for server failures; the two-argument overload always sets RequestRetry
 * false, the three-argument overload passes it through.
 */
namespace JalbeRa.Definitions.Exceptions;

public class ServerException : RetryableException
{
    public ServerException(Exception inner, string? message = null) : base(inner, message, false)
    { }

    public ServerException(Exception inner, string? message = null, bool requestRetry = false) : base(inner, message, requestRetry)
    {
        RequestRetry = requestRetry;
    }
}
