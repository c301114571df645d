/*
 * A MAUI Grid hosting a bottom drawer whose open height is ContentHeightRequest, changed by pan
 * gestures or by the async open and close methods. When a pan starts it caches the control height
 * and starting content height, follows the finger, and on release snaps to maximized, minimized or
 * the default height depending on direction and distance. Programmatic moves go through
 * AnimateDrawerSizeAsync, which animates the open ratio and fades the handle and squares the
 * corners as the drawer nears full height. After a move, AfterPositionChanged binds the grabber
 * and interceptor again and raises ContentHeightRequestChanged.
 */
using JalbeRa.Controls.Extensions;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using JalbeRa.Services;
using System;
using System.Threading.Tasks;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using Microsoft.Maui.Controls.Shapes;

namespace Food.Components;

[XamlCompilationAttribute(XamlCompilationOptions.Compile)]
public partial class ResizableBottomDrawer : Grid
{
    /// <summary>
    /// Id of the gesture whose start values are cached; a Running update with a different id
    /// re-caches them as if the pan had just started.
    /// </summary>
    private int _panGestureId;
    /// <summary>
    /// Control height at pan start; every ratio during and after the pan divides by this, not by
    /// the live Height.
    /// </summary>
    private double _cachedHeight;
    private double _cachedContentHeightRequest;
    /// <summary>
    /// Open ratio at pan start, compared on release to tell whether the drawer was dragged up or
    /// down.
    /// </summary>
    private double _initialPanRatio;

    /// <summary>
    /// A pan start aborts the animation under this name, so an animation and the finger never both
    /// write ContentHeightRequest.
    /// </summary>
    public const string AnimationName = "Animation";

    /// <summary>
    /// Both services are resolved from DependencyService on every access.
    /// </summary>
    protected static IThreadService _threadService => DependencyService.Get<IThreadService>();
    private static IExceptionHandlingService _exceptionHandling => DependencyService.Get<IExceptionHandlingService>();

    public ResizableBottomDrawer()
    {
        // Re-evaluated whenever ContentHeightRequest changes; the converter ignores the value and
        // reads CurrentOpenRatio, so under 1% of Height counts as minimized and over 99% as
        // maximized.
        BindingHelper.SetBinding<ResizableBottomDrawer, double, bool>(this, IsMinimizedProperty, x => x.ContentHeightRequest, _ => CurrentOpenRatio < 0.01, BindingMode.OneWay);
        BindingHelper.SetBinding<ResizableBottomDrawer, double, bool>(this, IsMaximizedProperty, x => x.ContentHeightRequest, _ => CurrentOpenRatio > 0.99, BindingMode.OneWay);

        InitializeComponent();

        // The inner grid's XAML bindings resolve against this control's own properties.
        ResizableBottomDrawerGrid.BindingContext = this;
    }

    public event Handler<double>? ContentHeightRequestChanged;
    public event Handler<bool>? MaximizedStateChanged;

    public View InnerContent
    {
        get => (View)GetValue(InnerContentProperty);
        set => SetValue(InnerContentProperty, value);
    }

    /// <summary>
    /// Duration for a full 0-to-1 move; shorter moves get less, see AnimateDrawerSizeAsync.
    /// </summary>
    public uint TransitionDurationMs
    {
        get => (uint)GetValue(TransitionDurationMsProperty);
        set => SetValue(TransitionDurationMsProperty, value);
    }

    /// <summary>
    /// Height the drawer returns to when a pan ends between the minimize and maximize thresholds.
    /// </summary>
    public double DefaultContentHeightRequest
    {
        get => (double)GetValue(DefaultContentHeightRequestProperty);
        set => SetValue(DefaultContentHeightRequestProperty, value);
    }

    public double ContentHeightRequest
    {
        get => (double)GetValue(ContentHeightRequestProperty);
        set => SetValue(ContentHeightRequestProperty, value);
    }

    public Color DrawerBackgroundColor
    {
        get => (Color)GetValue(DrawerBackgroundColorProperty);
        set => SetValue(DrawerBackgroundColorProperty, value);
    }

    public bool AllowPanFromContentWhenNotMaximized
    {
        get => (bool)GetValue(AllowPanFromContentWhenNotMaximizedProperty);
        set => SetValue(AllowPanFromContentWhenNotMaximizedProperty, value);
    }

    public bool IsAnimating
    {
        get => (bool)GetValue(IsAnimatingProperty);
        set => SetValue(IsAnimatingProperty, value);
    }

    public static readonly BindableProperty InnerContentProperty = BindableProperty.Create(
        nameof(InnerContent),
        typeof(View),
        typeof(ResizableBottomDrawer));

    public static readonly BindableProperty TransitionDurationMsProperty = BindableProperty.Create(
        nameof(TransitionDurationMs),
        typeof(uint),
        typeof(ResizableBottomDrawer),
        500u);

    public static readonly BindableProperty DefaultContentHeightRequestProperty = BindableProperty.Create(
        nameof(DefaultContentHeightRequest),
        typeof(double),
        typeof(ResizableBottomDrawer));

    public static readonly BindableProperty ContentHeightRequestProperty = BindableProperty.Create(
        nameof(ContentHeightRequest),
        typeof(double),
        typeof(ResizableBottomDrawer));

    public static readonly BindableProperty DrawerBackgroundColorProperty = BindableProperty.Create(
        nameof(DrawerBackgroundColor),
        typeof(Color),
        typeof(ResizableBottomDrawer),
        StaticResource.WhiteColor);

    public static readonly BindableProperty AllowPanFromContentWhenNotMaximizedProperty = BindableProperty.Create(
        nameof(AllowPanFromContentWhenNotMaximized),
        typeof(bool),
        typeof(ResizableBottomDrawer));

    private static readonly BindableProperty IsAnimatingProperty = BindableProperty.Create(
        nameof(IsAnimating),
        typeof(bool),
        typeof(ResizableBottomDrawer));

    /// <summary>
    /// Fraction of the control taken by the drawer content, 0 before layout; e.g. 300 in a 600-high
    /// control gives 0.5.
    /// </summary>
    public double CurrentOpenRatio => Height is 0 ? 0 : ContentHeightRequest / Height;

    public bool IsMinimized
    {
        get => (bool)GetValue(IsMinimizedProperty);
        set => SetValue(IsMinimizedProperty, value);
    }

    public bool IsMaximized
    {
        get => (bool)GetValue(IsMaximizedProperty);
        set => SetValue(IsMaximizedProperty, value);
    }

    public bool IsPanning
    {
        get => (bool)GetValue(IsPanningProperty);
        set => SetValue(IsPanningProperty, value);
    }

    public bool IsPanningFromMaximizedState
    {
        get => (bool)GetValue(IsPanningFromMaximizedStateProperty);
        set => SetValue(IsPanningFromMaximizedStateProperty, value);
    }

    public bool AllowFullyMaximizedState
    {
        get => (bool)GetValue(AllowFullyMaximizedStateProperty);
        set => SetValue(AllowFullyMaximizedStateProperty, value);
    }

    /// <summary>
    /// Defaults to OneWayToSource, so a binding set on this property pushes the computed state out
    /// to its source.
    /// </summary>
    private static readonly BindableProperty IsMinimizedProperty = BindableProperty.Create(
        nameof(IsMinimized),
        typeof(bool),
        typeof(ResizableBottomDrawer),
        defaultBindingMode: BindingMode.OneWayToSource);

    /// <summary>
    /// Each change of the maximized flag is forwarded to MaximizedStateChanged with the new value.
    /// </summary>
    private static readonly BindableProperty IsMaximizedProperty = BindableProperty.Create(
        nameof(IsMaximized),
        typeof(bool),
        typeof(ResizableBottomDrawer),
        defaultBindingMode: BindingMode.OneWayToSource,
        propertyChanged: static (x, _, v) => ((ResizableBottomDrawer)x).MaximizedStateChanged?.Invoke((bool)v));

    private static readonly BindableProperty IsPanningProperty = BindableProperty.Create(
        nameof(IsPanning),
        typeof(bool),
        typeof(ResizableBottomDrawer),
        defaultBindingMode: BindingMode.OneWayToSource);

    private static readonly BindableProperty IsPanningFromMaximizedStateProperty = BindableProperty.Create(
        nameof(IsPanningFromMaximizedState),
        typeof(bool),
        typeof(ResizableBottomDrawer),
        defaultBindingMode: BindingMode.OneWayToSource);

    private static readonly BindableProperty AllowFullyMaximizedStateProperty = BindableProperty.Create(
        nameof(AllowFullyMaximizedState),
        typeof(bool),
        typeof(ResizableBottomDrawer),
        true);

    public async void Handle_Panned(object sender, PanUpdatedEventArgs e)
    {
        await _exceptionHandling.HandleAsync(async () =>
        {
            switch (e.StatusType)
            {
                case GestureStatus.Started or GestureStatus.Running:
                    // Re-caches on Started, or on a Running update from a different gesture id, so
                    // a missed Started still gets fresh start values.
                    if (e.StatusType is GestureStatus.Started || _panGestureId != e.GestureId)
                    {
                        this.AbortAnimation(AnimationName);

                        _panGestureId = e.GestureId;
                        _cachedHeight = Height;
                        _cachedContentHeightRequest = ContentHeightRequest;
                        _initialPanRatio = _cachedContentHeightRequest / _cachedHeight;
                        IsPanning = true;
                        IsPanningFromMaximizedState = IsMaximized;

                        // Pins the grabber offset and interceptor height to their start-of-pan
                        // values; AfterPositionChanged binds them again once the pan ends. E.g. a
                        // drawer 100 high gives a TranslationY of -65.
                        Grabber.TranslationY = 35 - Drawer.Height;
                        Interceptor.HeightRequest = _cachedContentHeightRequest;
                    }

                    // Skips tracking while the cached height is 0 or NaN, since every ratio
                    // divides by it.
                    if (_cachedHeight is not (0 or double.NaN))
                    {
                        // Dragging up gives a negative TotalY, so it grows the drawer: start 200,
                        // TotalY -50 gives 250, kept within 0 and the cached height.
                        ContentHeightRequest = double.Clamp(_cachedContentHeightRequest - e.TotalY, 0, _cachedHeight);
                        double ratio1 = ContentHeightRequest / _cachedHeight;
                        // Only the top quarter drives the maximizing look: ratio 0.875 gives
                        // progress 0.5. Below 0.75 it is reset only if the handle was faded.
                        if (ratio1 >= 0.75)
                            SetMaximizingState((ratio1 - 0.75) / 0.25);
                        else if (VisualHandle.Opacity < 1)
                            SetMaximizingState(0);
                        ContentHeightRequestChanged?.Invoke(ContentHeightRequest);
                    }
                    break;
                case GestureStatus.Completed or GestureStatus.Canceled:
                    // With no cached height there is nothing to snap, but bindings are still
                    // restored below.
                    if (_cachedHeight is not 0)
                    {
                        // check for over/undershoot
                        double defaultRatio = DefaultContentHeightRequest / _cachedHeight;
                        double ratio = ContentHeightRequest / _cachedHeight;
                        // E.g. default 300 in an 800-high control gives defaultRatio 0.375:
                        // releasing upward at 375 or more maximizes, downward at 225 or less
                        // minimizes, anything else returns to 300.
                        if (ratio >= _initialPanRatio && ratio >= defaultRatio * 1.25)
                            await MaximizeAsync();
                        else if (ratio <= _initialPanRatio && ratio <= defaultRatio * 0.75)
                            await MinimizeAsync();
                        else
                            await OpenToTotalAbsoluteSizeAsync(DefaultContentHeightRequest);
                    }

                    // Runs on every release, so the grabber and interceptor follow their bindings
                    // again even when no snap happened.
                    AfterPositionChanged();

                    IsPanning = false;
                    IsPanningFromMaximizedState = false;
                    break;
            }
        });
    }

    /// <summary>
    /// Tapping the interceptor opens the drawer fully.
    /// </summary>
    private async void Interceptor_Tapped(object sender, EventArgs e) => await _exceptionHandling.HandleAsync(() => MaximizeAsync());

    /// <summary>
    /// Binds the grabber offset to 35 minus the drawer's height and the interceptor height to
    /// ContentHeightRequest, then reports the current height.
    /// </summary>
    private void AfterPositionChanged()
    {
        BindingHelper.SetBinding<Grid, Grid, double, double>(Grabber, VisualElement.TranslationYProperty, Drawer, x => x.Height, h => 35 - h, BindingMode.OneWay);
        BindingHelper.SetBinding<Grid, ResizableBottomDrawer, double>(Interceptor, VisualElement.HeightRequestProperty, this, x => x.ContentHeightRequest, BindingMode.OneWay);
        ContentHeightRequestChanged?.Invoke(ContentHeightRequest);
    }

    /// <summary>
    /// Target is an open ratio, not a height. The finally block clears IsAnimating and restores
    /// bindings even if the animation throws or Height is 0.
    /// </summary>
    private async Task AnimateDrawerSizeAsync(double to)
    {
        try
        {
            IsAnimating = true;

            if (Height > 0)
            {
                to = double.Clamp(to, 0d, 1d);
                // Targets within 1% of an end are moved onto it, so the IsMinimized and
                // IsMaximized thresholds are met exactly.
                if (to <= .01)
                    to = 0;
                else if (to >= .99)
                    to = 1;

                double initialRatio = CurrentOpenRatio;
                double stride = to - CurrentOpenRatio;
                double height = Height;
                // Duration grows with the square root of the distance: with 500 ms, a move of 0.25
                // takes 250 ms and a move of 0.01 takes 50 ms.
                uint length = (uint)Math.Floor(TransitionDurationMs * Math.Sqrt(Math.Abs(stride)));

                // Moves of 5 ms or less are applied at once without animating.
                if (length > 5)
                {
                    // Each 16 ms frame maps progress i to a ratio between start and target, using
                    // the height captured before the animation began, then updates the maximizing
                    // look and notifies listeners.
                    await this.AnimateAsync(AnimationName, (i) =>
                    {
                        ContentHeightRequest = (initialRatio + i * stride) * height;

                        double ratio = CurrentOpenRatio;
                        SetMaximizingState(ratio >= 0.75 ? double.Clamp((ratio - .75) / .25, 0, 1) : 0);

                        ContentHeightRequestChanged?.Invoke(ContentHeightRequest);
                    }, 16, length, Easing.SinOut);
                }
                else
                {
                    ContentHeightRequest = to * height;
                    SetMaximizingState(CurrentOpenRatio >= .75 ? double.Clamp((CurrentOpenRatio - .75) / .25, 0, 1) : 0);
                    ContentHeightRequestChanged?.Invoke(ContentHeightRequest);
                }
            }
        }
        finally
        {
            AfterPositionChanged();
            IsAnimating = false;
        }
    }

    /// <summary>
    /// Progress 0 shows the handle with 16-unit corners; 1 hides it, lifts it by its own height and
    /// squares the corners; 0.5 gives opacity 0.5 and radius 8. Does nothing unless
    /// AllowFullyMaximizedState is set.
    /// </summary>
    private void SetMaximizingState(double progress)
    {
        if (AllowFullyMaximizedState)
        {
            VisualHandle.Opacity = 1 - progress;
            VisualHandle.Margin = VisualHandle.Margin.Set(null, -VisualHandle.Height * progress);
            DrawerBody.StrokeShape = new RoundRectangle() { CornerRadius = new CornerRadius(16 * (1 - progress)) };
        }
    }

    /// <summary>
    /// Runs on the main thread with errors passed to the exception handler, and does nothing before
    /// layout; when already maximized it skips the animation but still restores bindings.
    /// </summary>
    public async Task MaximizeAsync()
    {
        await _exceptionHandling.HandleAsync(async () =>
        {
            await _threadService.InvokeOnMainThreadAsync(async () =>
            {
                if (Height != 0)
                {
                    if (!IsMaximized)
                        await AnimateDrawerSizeAsync(1);

                    AfterPositionChanged();
                }
            });
        });
    }

    /// <summary>
    /// Same pattern as MaximizeAsync, animating to ratio 0 unless already minimized.
    /// </summary>
    public async Task MinimizeAsync()
    {
        await _exceptionHandling.HandleAsync(async () =>
        {
            await _threadService.InvokeOnMainThreadAsync(async () =>
            {
                if (Height != 0)
                {
                    if (!IsMinimized)
                        await AnimateDrawerSizeAsync(0);

                    AfterPositionChanged();
                }
            });
        });
    }

    /// <summary>
    /// The ratio is clamped to 0..1 inside AnimateDrawerSizeAsync.
    /// </summary>
    public async Task OpenToRelativeRatioAsync(double ratio)
    {
        await _exceptionHandling.HandleAsync(async () =>
        {
            await _threadService.InvokeOnMainThreadAsync(async () =>
            {
                if (Height != 0)
                {
                    await AnimateDrawerSizeAsync(ratio);
                    AfterPositionChanged();
                }
            });
        });
    }

    /// <summary>
    /// Converts a height to a ratio of the current Height: 300 units in a 600-high control opens to
    /// 0.5.
    /// </summary>
    public async Task RevealInnerContentAbsoluteSizeAsync(double units)
    {
        await _exceptionHandling.HandleAsync(async () =>
        {
            await _threadService.InvokeOnMainThreadAsync(async () =>
            {
                if (Height != 0)
                {
                    await AnimateDrawerSizeAsync(units / Height);
                    AfterPositionChanged();
                }
            });
        });
    }

    /// <summary>
    /// Same result as RevealInnerContentAbsoluteSizeAsync; the pan release uses this to return to
    /// the default height.
    /// </summary>
    public async Task OpenToTotalAbsoluteSizeAsync(double units)
    {
        await RevealInnerContentAbsoluteSizeAsync(units);
    }

    /// <summary>
    /// Adds a fixed 30 units to the given height; e.g. 200 gives 230.
    /// </summary>
    public double HeightWithHandle(double units) => units + 30;

    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.AggressiveInlining)]
    private static double AssertNotNaN(double value) => value;
}
