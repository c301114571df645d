/*
 * Event payloads that handlers mark as handled; the implicit conversion lets a bare value be
 * passed where the wrapped event is expected.
 */
namespace JalbeRa.Definitions.Services
{
    public class CancellableEvent : ICancellableEvent
    {
		public bool WasHandled { get; set; }
    }

    public class CancellableEvent<T> : CancellableEvent, ICancellableEvent<T>
    {
        public T Value { get; }

        public CancellableEvent(T value) => Value = value;

        public static implicit operator CancellableEvent<T>(T value) => new(value);
    }
}
