/*
 * Base for exceptions that carry a RequestRetry flag, which callers can read to decide whether to
 * retry.
 */
namespace JalbeRa.Definitions.Exceptions;

public abstract class RetryableException : Exception
{
    public RetryableException(Exception inner, string? message = null, bool requestRetry = false) : base(message, inner)
    {
        RequestRetry = requestRetry;
    }

    public bool RequestRetry { get; protected set; }
}
