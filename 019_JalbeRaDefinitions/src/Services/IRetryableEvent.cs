/*
 * Events that handlers resolve by retrying or declining; Retry and Decline are default members
 * forwarding to Decide, so implementers supply only Decide.
 */
using System.Threading;

namespace JalbeRa.Definitions.Services
{
    public interface IRetryableEvent : ICancellableEvent
    {
        CancellationToken CancellationToken { get; }

        bool? Decision { get; }

        void Retry() => Decide(true);

        void Decline() => Decide(false);

        void Decide(bool decision);
    }

    public interface IRetryableEvent<T> : IRetryableEvent, ICancellableEvent<T>
    {
    }
}
