/*
 * A MAUI content view base that passes appearing, disappearing and refresh notifications down a
 * tree of nested ICustomContent views. The constructor links each newly added ICustomContent
 * descendant to this view's events and unlinks it on removal, so a broadcast from one view reaches
 * the children it claimed, and they forward it further. OnAppearing and OnDisappearing act only
 * when the AtomicBool flag changes. They then run the subclass hook and the descendant broadcast
 * concurrently, each wrapped by the exception handling service. It also offers a lazily created
 * cancellation token, a loading flag, a single-entry lock, main-thread helpers and alerts.
 */
using System.Linq.Expressions;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using JalbeRa.Interfaces;
using JalbeRa.Services;
using Application = Microsoft.Maui.Controls.Application;
using AsyncHandler = JalbeRa.Definitions.Services.AsyncHandler;
using ContentView = Microsoft.Maui.Controls.ContentView;
using DependencyService = Microsoft.Maui.Controls.DependencyService;
using Element = Microsoft.Maui.Controls.Element;
using ElementEventArgs = Microsoft.Maui.Controls.ElementEventArgs;
using Handler = JalbeRa.Definitions.Services.Handler;
using VisualElement = Microsoft.Maui.Controls.VisualElement;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomContentView : ContentView, ICustomContent
{
	/// <summary>
	/// Stays null until _cancellationToken is first read, and is cleared again after each cancel on
	/// disappearing or refresh.
	/// </summary>
	protected CancellationTokenSource? _cancellationTokenSource;
    
    /// <summary>
    /// Each access resolves the service again from DependencyService; nothing is cached.
    /// </summary>
    protected static IExceptionHandlingService _exceptionHandler =>
        DependencyService.Get<IExceptionHandlingService>()!;
    
    protected static IJalbeRaEventsService _eventsService =>
        DependencyService.Get<IJalbeRaEventsService>()!;
    
    protected static IThreadService _threadService =>
        DependencyService.Get<IThreadService>()!;
    
    protected static ITrackingService _trackingService =>
        DependencyService.Get<ITrackingService>()!;
    
    public CustomApplication? CustomApp =>
        Application.Current as CustomApplication;

    protected CancellationToken _cancellationToken
	{
		get
		{
			// After a cancel has cleared the source, the next read builds a fresh one. Work
			// started after the view reappears therefore gets a token that is not yet cancelled.
			_cancellationTokenSource ??= new CancellationTokenSource();
			return _cancellationTokenSource.Token;
		}
	}
	
	public readonly static BindableProperty TitleProperty = BindableProperty<CustomContentView>.Create<string>
		(x => x.Title, string.Empty);
    
	public string Title
	{
		get => (string)GetValue(TitleProperty);
		set => SetValue(TitleProperty, value);
	}
	
	/// <summary>
	/// Walks the Parent chain lazily, starting at the direct parent and never yielding this view
	/// itself.
	/// </summary>
	protected IEnumerable<Element> Ancestors
	{
		get
		{
			var current = Parent;
			while (current is not null)
			{
				yield return current;
				current = current.Parent;
			}
		}
	}
	
	// exception handling
	[MethodImpl(MethodImplOptions.AggressiveInlining)]
	public static void HandleException(Action action) =>
		_exceptionHandler.Handle(action);
	
	[MethodImpl(MethodImplOptions.AggressiveInlining)]
	public static Task HandleExceptionAsync(Func<Task> task) =>
		_exceptionHandler.HandleAsync(task);
	
	// thread
	
	public readonly static BindableProperty IsLoadingProperty = BindableProperty<CustomContentView>.Create<bool>
		(x => x.IsLoading, false);
    
	public bool IsLoading
	{
		get => (bool)GetValue(IsLoadingProperty);
		set => SetValue(IsLoadingProperty, value);
	}
	
	[MethodImpl(MethodImplOptions.AggressiveInlining)]
	public async Task UseLoadingAsync(Func<Task> action)
	{
		// This is a plain bool, not a counter, so with overlapping calls the first to finish sets
		// it back to false.
		IsLoading = true;

		try
		{
			await action();
		}
		finally
		{
			IsLoading = false;
		}
	}

    public static Task UseMainThreadAsync(Action action) =>
        _threadService.InvokeOnMainThreadAsync(action);

    public static Task UseMainThreadAsync(Func<Task> action) =>
        _threadService.InvokeOnMainThreadAsync(action);

    public static Task<T> UseMainThreadAsync<T>(Func<Task<T>> func) =>
        _threadService.InvokeOnMainThreadAsync(func);
	
	// locking

	public static readonly BindableProperty IsLockInUseProperty = CustomContentPage.IsLockInUseProperty;

	public object LockObject
	{
		get => GetValue(LockObjectProperty);
		set => SetValue(LockObjectProperty, value);
	}

	public bool IsLockInUse
	{
		get => (bool)GetValue(IsLockInUseProperty);
		set => SetValue(IsLockInUseProperty, value);
	}

	/// <summary>
	/// The factory creates a new object for each view, so by default every view locks on its own
	/// object.
	/// </summary>
	public readonly static BindableProperty LockObjectProperty = BindableProperty<CustomContentView>.Create<object>
		(x => x.LockObject, _ => new object());

	/// <summary>
	/// The wrapper returns a completed task, so the action runs before this method returns. Being
	/// async void, it gives the caller no Task to await or observe.
	/// </summary>
	[MethodImpl(MethodImplOptions.AggressiveInlining)]
	public async void UseLock(Action action)
	{
		await UseLockAsync(() =>
		{
			action();
			return Task.CompletedTask;
		}).ConfigureAwait(false);
	}

	[MethodImpl(MethodImplOptions.AggressiveInlining)]
	public async Task UseLockAsync(Func<Task> task)
	{
		// The lock guards only the check and the set, because an await cannot sit inside a lock.
		// If the flag is already set, the task is dropped, not queued.
		lock (LockObject)
		{
			if (IsLockInUse)
				return;
			
			IsLockInUse = true;
		}

		try
		{
			await task().ConfigureAwait(false);
		}
		finally
		{
			// Reset in finally so that a throwing task does not leave every later call refused.
			IsLockInUse = false;
		}
	}
	
	
	
	IInnerNavigation? _innerNavigation;

	/// <summary>
	/// An explicitly set value wins. Otherwise the nearest ancestor that is IInnerNavigation or
	/// CustomContentView is used, and for a CustomContentView the lookup repeats from there. The
	/// getter returns null if neither is found, and the result is recomputed on every read.
	/// </summary>
	public IInnerNavigation InnerNavigation
	{
		get
		{
			if (_innerNavigation is {} nav)
				return nav;
			
			var innerNavigationAncestor = Ancestors
					.FirstOrDefault(x => x is IInnerNavigation or CustomContentView)
				switch
			{
				IInnerNavigation ancestorNav => ancestorNav,
				CustomContentView customChild => customChild.InnerNavigation,
				_ => null
			};

			return innerNavigationAncestor;
		}
		set => _innerNavigation = value;
	}

	public event AsyncHandler Appeared;
	public event Definitions.Services.Handler AppearedRecursively;
	public event AsyncHandler Disappeared;
	public event AsyncHandler RefreshRequested;

    public bool IsCurrentlyApparent => _isCurrentlyApparent.Value;
	/// <summary>
	/// Set by the enclosing view's DescendantAdded handler; the null check there means only the
	/// first view to see a child claims it.
	/// </summary>
	ICustomContent? ICustomContent._closestCustomParent { get; set; }
	protected bool _firstTimeForInstance = true;
	
	readonly private AtomicBool _isCurrentlyApparent = new(false);

	public CustomContentView()
	{
		DescendantAdded += (_, e) =>
		{
			if (e.Element is ICustomContent newCustomContent &&
			    newCustomContent._closestCustomParent is null)
			{
				newCustomContent._closestCustomParent = this;

				Appeared += newCustomContent.InvokeOnAppearingAsync;
				Disappeared += newCustomContent.InvokeOnDisappearingAsync;
				RefreshRequested += newCustomContent.InvokeRefreshRequestedAsync;

				// A child added under a view that is already showing is made to appear at once.
				// The returned task is not awaited.
				if (IsCurrentlyApparent && !newCustomContent.IsCurrentlyApparent)
					newCustomContent.InvokeOnAppearingAsync();
			}
		};

		DescendantRemoved += (_, e) =>
		{
			if (e.Element is ICustomContent oldCustomContent &&
			    oldCustomContent._closestCustomParent == this)
			{
				oldCustomContent._closestCustomParent = null;

				Appeared -= oldCustomContent.InvokeOnAppearingAsync;
				Disappeared -= oldCustomContent.InvokeOnDisappearingAsync;
				RefreshRequested -= oldCustomContent.InvokeRefreshRequestedAsync;

				// A removed child that was still showing is told to disappear, again without
				// awaiting.
				if (oldCustomContent.IsCurrentlyApparent)
					oldCustomContent.InvokeOnDisappearingAsync();
			}
		};
	}

	protected virtual Task OnCustomAppearing() => Task.CompletedTask;
	protected virtual Task OnCustomDisappearing() => Task.CompletedTask;

	public async Task InvokeOnAppearingAsync()
	{
		await OnAppearing().ConfigureAwait(false);
	}
	
	public async Task InvokeOnDisappearingAsync()
	{
		await OnDisappearing().ConfigureAwait(false);
	}
	
	/// <summary>
	/// Refresh requests reach the child through the exception handler, so a failing refresh does
	/// not propagate back into the parent's broadcast.
	/// </summary>
	public async Task InvokeRefreshRequestedAsync() =>
		await HandleExceptionAsync(onRefreshRequestedFunc);

	protected virtual async Task NotifyDescendants_RefreshRequested()
	{
		await RefreshRequested.InvokeParallelAsync().ConfigureAwait(false);
	}

	public async Task OnAppearing()
	{
		// Repeated calls while the view is already showing do nothing, because only a successful
		// change of the flag enters the block.
		if (_isCurrentlyApparent.TryChange(true))
		{
			// called at the same time
			await Task.WhenAll(
				HandleExceptionAsync(onCustomAppearingFunc),
				HandleExceptionAsync(notifyAppearedFunc));
			
			// Raised only after both the view's own hook and the broadcast to descendants have
			// finished.
			AppearedRecursively?.Invoke();
		}
	}

	protected virtual async Task NotifyDescendants_Appeared()
	{
		await Appeared.InvokeParallelAsync().ConfigureAwait(false);
	}

	public async Task OnDisappearing()
	{
		if (_isCurrentlyApparent.TryChange(false))
		{
			// Cancelled before the hooks run, so token-bound work stops as the view disappears.
			// The next token read builds a new source.
			_cancellationTokenSource?.Cancel();
			_cancellationTokenSource = null;
			
			// called at the same time
			await Task.WhenAll(
				HandleExceptionAsync(onCustomDisappearingFunc),
				HandleExceptionAsync(notifyDisappearedFunc));
		}
	}

	protected virtual async Task NotifyDescendants_Disappeared()
	{
		await Disappeared.InvokeParallelAsync().ConfigureAwait(false);
	}

	protected virtual Task OnRefreshRequested() => Task.CompletedTask;
	
    /// <summary>
    /// Alerts are shown on the application's MainPage, whichever page holds this view.
    /// </summary>
    public Task DisplayAlert(string title, string message, string cancel) =>
        Application.Current.MainPage.DisplayAlert(title, message,
            null, cancel, FlowDirection.MatchParent);
    
    public Task<bool> DisplayAlert(string title, string message, string accept, string cancel) =>
        Application.Current.MainPage.DisplayAlert(title, message,
            accept, cancel, FlowDirection.MatchParent);
    
    public Task DisplayAlert(string title, string message, string cancel, FlowDirection flowDirection) =>
        Application.Current.MainPage.DisplayAlert(title, message,
            null, cancel, flowDirection);
    
    public Task<bool> DisplayAlert(string title, string message, string accept, string cancel, FlowDirection flowDirection) =>
        Application.Current.MainPage.DisplayAlert(title, message,
            accept, cancel, flowDirection);

	/// <summary>
	/// Wraps the synchronous OnBackButtonPressed. The default false lets the press continue to
	/// whatever handles it next.
	/// </summary>
	public virtual Task<bool> HandleBackButtonAsync() =>
		Task.FromResult(OnBackButtonPressed());

	public virtual bool OnBackButtonPressed()
	{
		return false;
	}
	
    private async Task onRefreshRequestedFunc()
    {
        // A refresh also cancels work tied to the current token. Each child repeats this when it
        // receives the broadcast.
        _cancellationTokenSource?.Cancel();
        _cancellationTokenSource = null;
		
        // called at the same time
        await Task.WhenAll(HandleExceptionAsync(OnRefreshRequested), HandleExceptionAsync(NotifyDescendants_RefreshRequested))
            .ConfigureAwait(false);
    }
    
    private async Task onCustomAppearingFunc()
    {
        try
        {
	        await OnCustomAppearing().ConfigureAwait(false);
        }
        finally
        {
	        // Cleared in finally, so a subclass sees true only during the first OnCustomAppearing,
	        // even if that one throws.
	        _firstTimeForInstance = false;
        }
    }
    
    private async Task notifyAppearedFunc()
    {
        await NotifyDescendants_Appeared().ConfigureAwait(false);
    }
    
    private async Task onCustomDisappearingFunc()
    {
	    await OnCustomDisappearing().ConfigureAwait(false);
    }
    
    private async Task notifyDisappearedFunc()
    {
        await NotifyDescendants_Disappeared().ConfigureAwait(false);
    }
}
