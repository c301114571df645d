// The host's stand-in for what Android's MAUI platform layer gives the app: the main thread (a dispatcher over one
// work queue, with its synchronization context) and handlers for the application, the window and the pages. A handler here has no
// native view: it lets MAUI treat the page as shown (alerts reach the window) and finishes each navigation the
// NavigationPage asks for, as the native navigation would once its animation ends.
using System.Collections.Concurrent;
using Microsoft.Maui.Handlers;

namespace FoodHost;

public sealed class HostDispatcher : IDispatcher, IDispatcherProvider
{
    readonly BlockingCollection<Action> _queue = new();
    int _mainThread = -1;

    public bool IsDispatchRequired => Environment.CurrentManagedThreadId != _mainThread;

    public bool Dispatch(Action action) { _queue.Add(action); return true; }

    public bool DispatchDelayed(TimeSpan delay, Action action)
    {
        Task.Delay(delay).ContinueWith(_ => Dispatch(action));
        return true;
    }

    public IDispatcherTimer CreateTimer() => new Timer(this);

    public IDispatcher GetForCurrentThread() => this;

    /// <summary>Runs the queued work on the calling thread, which becomes the main thread, until the process ends.</summary>
    public void Run(Action<Exception> onError)
    {
        _mainThread = Environment.CurrentManagedThreadId;
        SynchronizationContext.SetSynchronizationContext(new Context(this));
        foreach (var action in _queue.GetConsumingEnumerable())
        {
            try { action(); }
            catch (Exception e) { onError(e); }
        }
    }

    sealed class Context(HostDispatcher dispatcher) : SynchronizationContext
    {
        public override void Post(SendOrPostCallback d, object state) => dispatcher.Dispatch(() => d(state));

        public override void Send(SendOrPostCallback d, object state)
        {
            if (!dispatcher.IsDispatchRequired) { d(state); return; }
            using var done = new ManualResetEventSlim();
            dispatcher.Dispatch(() => { try { d(state); } finally { done.Set(); } });
            done.Wait();
        }

        public override SynchronizationContext CreateCopy() => this;
    }

    sealed class Timer(HostDispatcher dispatcher) : IDispatcherTimer
    {
        System.Threading.Timer _timer;
        public TimeSpan Interval { get; set; }
        public bool IsRepeating { get; set; } = true;
        public bool IsRunning => _timer != null;
        public event EventHandler Tick;

        public void Start()
        {
            Stop();
            _timer = new System.Threading.Timer(_ => dispatcher.Dispatch(() =>
            {
                if (!IsRunning) return;
                if (!IsRepeating) Stop();
                Tick?.Invoke(this, EventArgs.Empty);
            }), null, Interval, IsRepeating ? Interval : Timeout.InfiniteTimeSpan);
        }

        public void Stop() { _timer?.Dispose(); _timer = null; }
    }
}

/// <summary>The animations' clock: as the platform's, it ticks on the main thread, where the animated views live (a tick
/// waits for the one before it to have run).</summary>
public sealed class HostTicker(IDispatcher dispatcher) : Microsoft.Maui.Animations.ITicker
{
    System.Threading.Timer _timer;
    int _pending;

    public bool IsRunning => _timer != null;
    public bool SystemEnabled => true;
    public int MaxFps { get; set; } = 60;
    public Action Fire { get; set; }

    public void Start() => _timer ??= new System.Threading.Timer(_ =>
    {
        if (Interlocked.Exchange(ref _pending, 1) == 0)
            dispatcher.Dispatch(() => { _pending = 0; if (IsRunning) Fire?.Invoke(); });
    }, null, 0, 1000 / MaxFps);

    public void Stop() { _timer?.Dispose(); _timer = null; }
}

public sealed class HostWindowHandler() : ElementHandler<IWindow, object>(new PropertyMapper<IWindow, HostWindowHandler>())
{
    protected override object CreatePlatformElement() => new();
}

/// <summary>The application's handler: its MAUI context is the one views not yet shown fall back to (their animations).</summary>
public sealed class HostApplicationHandler() : ElementHandler<IApplication, object>(new PropertyMapper<IApplication, HostApplicationHandler>())
{
    protected override object CreatePlatformElement() => new();
}

public sealed class HostPageHandler() : ViewHandler<IView, object>(new PropertyMapper<IView, HostPageHandler>(), Commands)
{
    static readonly CommandMapper<IView, HostPageHandler> Commands = new()
    {
        [nameof(IStackNavigation.RequestNavigation)] = (handler, view, request) =>
            Dispatcher.GetForCurrentThread().Dispatch(() => ((IStackNavigation)view).NavigationFinished(((NavigationRequest)request).NavigationStack)),
    };

    protected override object CreatePlatformView() => new();

    /// <summary>Gives the window or page a handler, as the platform does when it shows it.</summary>
    public static void Attach(Element element, IMauiContext context)
    {
        if (element is null || element.Handler is not null)
            return;
        IElementHandler handler = element switch
        {
            Microsoft.Maui.Controls.Window => new HostWindowHandler(),
            Microsoft.Maui.Controls.Application => new HostApplicationHandler(),
            _ => new HostPageHandler(),
        };
        handler.SetMauiContext(context);
        element.Handler = handler;
    }
}

/// <summary>The platform's scroll views: each scrolls where the app asks (to a position or to an element) and then tells
/// the view it is done, which completes the app's ScrollToAsync.</summary>
public static class HostScrollViews
{
    public static void Attach(Window window) => window.DescendantAdded += (_, e) =>
    {
        if (e.Element is not ScrollView scroll)
            return;
        scroll.ScrollToRequested -= Scroll;
        scroll.ScrollToRequested += Scroll;
    };

    static void Scroll(object sender, ScrollToRequestedEventArgs e)
    {
        var scroll = (ScrollView)sender;
        var to = e.Mode == ScrollToMode.Element ? scroll.GetScrollPositionForElement((VisualElement)e.Element, e.Position) : new Point(e.ScrollX, e.ScrollY);
        scroll.Dispatcher.Dispatch(() =>
        {
            ((IScrollViewController)scroll).SetScrolledPosition(to.X, to.Y);
            ((IScrollView)scroll).ScrollFinished();
        });
    }
}
