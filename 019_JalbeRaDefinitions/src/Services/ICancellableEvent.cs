/*
 * Declares plain and Task-returning callback delegates, with or without one argument, and
 * event-argument interfaces that report WasHandled. The generic interface also carries a typed
 * Value.
 */
using System.Threading.Tasks;

namespace JalbeRa.Definitions.Services
{
    public delegate void Handler();
    public delegate void Handler<T>(T arg);
    public delegate Task AsyncHandler();
    public delegate Task AsyncHandler<T>(T arg);

    public interface ICancellableEvent
    {
        bool WasHandled { get; }
    }

    public interface ICancellableEvent<T>: ICancellableEvent
    {
        T Value { get; }
    }
}
