/*
 * Base page that passes lifecycle events down to nested custom content and offers helpers for
 * exception handling, a busy lock, a loading flag and main-thread dispatch. When a descendant
 * implementing ICustomContent is added without a closest custom parent, the page claims it and
 * subscribes the descendant's appearing, disappearing and refresh handlers to its own events,
 * undoing this on removal. The sealed OnAppearing and OnDisappearing run their body only when
 * TryChange on the apparent flag returns true, then run the overridable hook and the descendant
 * notification together through Task.WhenAll. Refresh and disappearance cancel and drop the
 * current cancellation token source, so the next read of _cancellationToken yields a fresh one.
 */
using System.Runtime.CompilerServices;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Definitions;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using JalbeRa.Services;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomContentPage : ContentPage, ICustomContent
{
    #region Actions

    /// <summary>
    /// Two-way, so a bound view model can observe and set the busy state that UseLockAsync toggles.
    /// </summary>
    public static readonly BindableProperty IsLockInUseProperty = BindableProperty.Create(
		nameof(IsLockInUse),
		typeof(bool),
		typeof(CustomContentPage),
		false,
		BindingMode.TwoWay
	);
    /// <summary>
    /// Two-way flag that UseLoadingAsync holds true while its action runs.
    /// </summary>
    public static readonly BindableProperty IsLoadingProperty = BindableProperty.Create(
		nameof(IsLoading),
		typeof(bool),
		typeof(CustomContentPage),
		false,
		BindingMode.TwoWay
	);
    #endregion

	#region Helpers
	/// <summary>
	/// These helpers resolve the service from DependencyService on every access instead of caching
	/// it.
	/// </summary>
	protected static JalbeRa.Services.IExceptionHandlingService _exceptionHandler => DependencyService.Get<JalbeRa.Services.IExceptionHandlingService>();
    protected static IJalbeRaEventsService _events => DependencyService.Get<IJalbeRaEventsService>();
    protected static JalbeRa.Services.IThreadService _threadService => DependencyService.Get<JalbeRa.Services.IThreadService>();
    protected static JalbeRa.Services.ITrackingService _trackingService => DependencyService.Get<JalbeRa.Services.ITrackingService>();
    public CustomApplication CustomApp => Application.Current as CustomApplication;
    protected CancellationTokenSource _cancellationTokenSource;
    /// <summary>
    /// Creates the source lazily; after a refresh or disappearance has cancelled and cleared it,
    /// the next read returns a new, uncancelled token, while tokens handed out earlier stay
    /// cancelled.
    /// </summary>
    protected CancellationToken _cancellationToken
    {
        get
        {
            _cancellationTokenSource ??= new CancellationTokenSource();
            return _cancellationTokenSource.Token;
        }
    }
	#endregion

	#region Events / Handlers

	public event AsyncHandler Pushed;
	public event AsyncHandler Popped;
	public event AsyncHandler Appeared;
	/// <summary>
	/// Synchronous; raised only after both the page's own appearing hook and the descendant
	/// appearing notifications have completed.
	/// </summary>
	public event Handler AppearedRecursively;
	public event AsyncHandler Disappeared;
	public event AsyncHandler RefreshRequested;

	#endregion

	#region Information

	public bool IsCurrentlyApparent => _isCurrentlyApparent.Value;
	/// <summary>
	/// Explicit implementation holding the ancestor that forwards lifecycle events to this element;
	/// null while no parent has claimed it.
	/// </summary>
	ICustomContent ICustomContent._closestCustomParent { get; set; }

	#endregion

	#region Raw (Unsafe) Implementation

	private readonly object _lockObject = new();
	/// <summary>
	/// Stays true until the first OnCustomAppearing finishes, whether or not it threw, so overrides
	/// can tell the first appearance from later ones.
	/// </summary>
	protected bool _firstTimeForInstance = true;
	private readonly AtomicBool _isCurrentlyApparent = new(false);

	public CustomContentPage()
	{
		// Only unclaimed descendants are taken, so each custom element is wired to one parent and
		// its handlers are not subscribed twice.
		DescendantAdded += (_, e) =>
		{
			if ((e.Element as ICustomContent) is ICustomContent customElement && customElement._closestCustomParent == null)
			{
				customElement._closestCustomParent = this;
				Appeared += customElement.InvokeOnAppearingAsync;
				Disappeared += customElement.InvokeOnDisappearingAsync;
				RefreshRequested += customElement.InvokeRefreshRequestedAsync;
				// A descendant added after this page already appeared would miss the Appeared
				// event, so it is brought to the appearing state at once.
				if (IsCurrentlyApparent && !customElement.IsCurrentlyApparent)
				{
					customElement.InvokeOnAppearingAsync();
				}
			}
		};
        DescendantRemoved += (_, e) =>
        {
            // Only the parent that claimed the element unwires it, matching the claim check on
            // add.
            if ((e.Element as ICustomContent) is ICustomContent customElement && customElement._closestCustomParent == this)
            {
                customElement._closestCustomParent = null;
				Appeared -= customElement.InvokeOnAppearingAsync;
				Disappeared -= customElement.InvokeOnDisappearingAsync;
                RefreshRequested -= customElement.InvokeRefreshRequestedAsync;
                // A removed element that is still shown is told to disappear, since it will no
                // longer receive this page's Disappeared event.
                if (customElement.IsCurrentlyApparent)
                {
                    customElement.InvokeOnDisappearingAsync();
                }
            }
        };
    }
    #endregion

	#region From ICustomContent

	public bool IsLockInUse
	{
		get => (bool)GetValue(IsLockInUseProperty);
		set => SetValue(IsLockInUseProperty, value);
	}
	public bool IsLoading
	{
		get => (bool)GetValue(IsLoadingProperty);
		set => SetValue(IsLoadingProperty, value);
	}

	[MethodImpl(MethodImplOptions.AggressiveInlining)]
	public static void HandleException(Action action) => _exceptionHandler.Handle(action);

	[MethodImpl(MethodImplOptions.AggressiveInlining)]
	public static Task HandleExceptionAsync(Func<Task> task) => _exceptionHandler.HandleAsync(task);
	
	
	/// <summary>
	/// Adapts a synchronous action to UseLockAsync by returning a completed task; as an async void
	/// method it returns to the caller at the first await.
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
		// The check and set run under _lockObject so two concurrent callers cannot both see the
		// flag clear; the second returns at once without running its task, and calls are not
		// queued.
		lock (_lockObject)
		{
			if (IsLockInUse)
			{
				return;
			}
			IsLockInUse = true;
		}
		try
		{
			await task().ConfigureAwait(false);
		}
		finally
		{
			// Cleared in finally so an exception from the task does not leave the flag set.
			IsLockInUse = false;
		}
	}
	[MethodImpl(MethodImplOptions.AggressiveInlining)]
	public async Task UseLoadingAsync(Func<Task> action)
	{
		// There is no overlap check here; whichever call finishes first sets the flag back to
		// false.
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

	public Task UseMainThreadAsync(Func<Task> action) => _threadService.InvokeOnMainThreadAsync(action);
	public Task<T> UseMainThreadAsync<T>(Func<Task<T>> func) => _threadService.InvokeOnMainThreadAsync<T>(func);

	#endregion

	/// <summary>
	/// Use <see cref="HandleException(Action)"/> or <see cref="HandleExceptionAsync(Func{Task})"/> to wrap
	///	the contents of this method.
	/// </summary>
	protected virtual Task OnPushedAsync() => Task.CompletedTask;

	/// <summary>
	/// Use <see cref="HandleException(Action)"/> or <see cref="HandleExceptionAsync(Func{Task})"/> to wrap
	///	the contents of this method.
	/// 
    /// Run on every appearance.
    /// </summary>
    protected virtual Task OnCustomAppearing() => Task.CompletedTask;

    /// <summary>
    /// Use <see cref="HandleException(Action)"/> or <see cref="HandleExceptionAsync(Func{Task})"/> to wrap
    ///	the contents of this method.
    /// 
    /// Run on every disappearance.
    /// </summary>
    protected virtual Task OnCustomDisappearing() => Task.CompletedTask;

	/// <summary>
	/// Use <see cref="HandleException(Action)"/> or <see cref="HandleExceptionAsync(Func{Task})"/> to wrap
	///	the contents of this method.
	/// </summary>
	[Obsolete]
    protected virtual Task OnPoppedAsync() => Task.CompletedTask;

    /// <summary>
    /// Notifies everything this page cares about at the moment.
    /// </summary>
    public async Task InvokeOnPushedAsync()
    {
		// Each step goes through the exception handling service separately, and the page's own
		// hook is awaited before Pushed subscribers are invoked.
		await HandleExceptionAsync(async () =>
		{
			await OnPushedAsync();
		});
        await HandleExceptionAsync(async () =>
        {
            await Pushed.InvokeAsync();
        });
    }
    /// <summary>
    /// Routes to the sealed OnAppearing, so the apparent-flag check also applies to calls that come
    /// from a parent page.
    /// </summary>
    public void InvokeOnAppearing() => OnAppearing();
    /// <summary>
    /// Its Task-returning shape lets it subscribe to a parent's AsyncHandler event; it does not
    /// wait for the async work inside OnAppearing to finish.
    /// </summary>
    public Task InvokeOnAppearingAsync()
    {
        InvokeOnAppearing();
        return Task.CompletedTask;
    }
    public void InvokeOnDisappearing() => OnDisappearing();
    public Task InvokeOnDisappearingAsync()
    {
        InvokeOnDisappearing();
        return Task.CompletedTask;
    }
	
	/// <summary>
	/// Notifies everything this page cares about at the moment.
	/// </summary>
	[Obsolete]
    public async Task InvokeOnPoppedAsync()
    {
		await HandleExceptionAsync(async () =>
		{
			await OnPoppedAsync();
		});
        await HandleExceptionAsync(async () =>
        {
            await Popped.InvokeAsync();
        });
    }
    public async Task InvokeRefreshRequestedAsync()
    {
        await HandleExceptionAsync(async () =>
        {
            // Cancelling first signals work started with the old token to stop before the refresh
            // begins; clearing the field makes _cancellationToken create a new source for the
            // refreshed work.
            _cancellationTokenSource?.Cancel();
            _cancellationTokenSource = null;
            
            // The page's own refresh and the descendants' refresh run concurrently, not parent
            // first.
            await Task.WhenAll(
                HandleExceptionAsync(async () =>
                {
                    await OnRefreshRequested().ConfigureAwait(false);
                }),
                HandleExceptionAsync(async () =>
                {
                    await NotifyDescendants_RefreshRequested().ConfigureAwait(false);
                })
            ).ConfigureAwait(false);
        }).ConfigureAwait(false);
    }
    /// <summary>
    /// Use <see cref="HandleException(Action)"/> or <see cref="HandleExceptionAsync(Func{Task})"/> to wrap
    ///	the contents of this method.
    /// </summary>
    public virtual Task OnRefreshRequested() => Task.CompletedTask;
	/// <summary>
	/// Overridable so a derived page can change or suppress how refresh reaches its claimed
	/// descendants.
	/// </summary>
	protected virtual async Task NotifyDescendants_RefreshRequested()
    {
        await RefreshRequested.InvokeParallelAsync();
    }
    protected sealed override async void OnAppearing()
	{
        if (_isCurrentlyApparent.TryChange(true))
		{
            HandleException(() =>
            {
                // When the page's grandparent is a FlyoutPage, the flyout gesture is enabled only
                // while this page is the first entry of the navigation stack; for example, a
                // second pushed page turns it off.
                if (Parent?.Parent is FlyoutPage flyoutParent)
                {
                    flyoutParent.IsGestureEnabled = this == Navigation.NavigationStack[0];
                }
            });
            await Task.WhenAll(
                HandleExceptionAsync(async () =>
                {
                    try
                    {
                        await OnCustomAppearing().ConfigureAwait(false);
                    }
                    finally
                    {
                        // Set in finally so the first-appearance flag clears even if the hook
                        // throws.
                        _firstTimeForInstance = false;
                    }
                }),
                HandleExceptionAsync(async () =>
                {
                    await NotifyDescendants_Appeared().ConfigureAwait(false);
                })
            );
            // Raised after Task.WhenAll so listeners see the page and its claimed descendants
            // after their appearing work has completed.
            AppearedRecursively?.Invoke();
		}
    }
    protected virtual async Task NotifyDescendants_Appeared()
    {
        await Appeared.InvokeParallelAsync().ConfigureAwait(false);
    }
    protected sealed override async void OnDisappearing()
	{
		// Gated by TryChange like OnAppearing, so repeated disappear calls from the platform and
		// from a parent run the body once per visible period.
		if (_isCurrentlyApparent.TryChange(false))
		{
			// Outstanding work tied to the page's token is cancelled as soon as the page
			// disappears.
			_cancellationTokenSource?.Cancel();
            _cancellationTokenSource = null;
			await Task.WhenAll(
				HandleExceptionAsync(async () =>
				{
					await OnCustomDisappearing().ConfigureAwait(false);
                }),
                HandleExceptionAsync(async () =>
                {
                    await NotifyDescendants_Disappeared().ConfigureAwait(false);
                })
                ).ConfigureAwait(false);
        }
    }
    /// <summary>
    /// Overridable counterpart of NotifyDescendants_Appeared for the Disappeared event.
    /// </summary>
    protected virtual async Task NotifyDescendants_Disappeared()
    {
        await Disappeared.InvokeParallelAsync().ConfigureAwait(false);
    }
}
