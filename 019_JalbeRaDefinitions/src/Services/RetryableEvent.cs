using System;
using System.Threading;

namespace JalbeRa.Definitions.Services
{
    /// <summary>
    /// Reports a single decision to the caller through the onDecision callback.
    /// </summary>
    public class RetryableEvent : IRetryableEvent
    {
        private readonly CancellationTokenRegistration _cancellationTokenRegistration;

        protected Action<bool> _onDecision;

        public CancellationToken CancellationToken { get; protected set; }

        public bool WasHandled { get; protected set; }

        public bool? Decision { get; protected set; }

        public RetryableEvent(Action<bool> onDecision, CancellationToken cancellationToken)
        {
            _onDecision = onDecision;
            CancellationToken = cancellationToken;
            // If the token is cancelled before anyone decides, the event declines itself so the
            // waiting caller is not left hanging.
            _cancellationTokenRegistration = CancellationToken.Register(Decline);
        }

        public void Retry() => Decide(true);

        public void Decline() => Decide(false);

        /// <summary>
        /// Only the first decision counts; later calls, including the cancellation decline, are
        /// ignored.
        /// </summary>
        public void Decide(bool decision)
        {
            if (!WasHandled)
            {
                Decision = decision;
                // Set before the callback, so a callback that calls Decide again is ignored.
                WasHandled = true;
                _onDecision(decision);
                _cancellationTokenRegistration.Dispose();
            }
        }
    }

    public class RetryableEvent<T> : RetryableEvent, IRetryableEvent<T>
    {
        public T Value { get; }

        public RetryableEvent(T value, Action<bool> onDecision, CancellationToken cancellationToken) : base(onDecision, cancellationToken)
        {
            Value = value;
        }
    }
}
