/*
 * Draws a flat, indeterminate progress bar in which a cursor element sweeps again and again from
 * just off the left edge to the right edge. EnableAsync shows the view and starts the sweep loop
 * on the main thread. It returns a DisposeHandle whose disposal calls DisableAsync, so a caller
 * can scope the indicator with await using. Stop clears IsRunning and hides the view, and the loop
 * exits at its next check. A generation counter lets only the most recently started loop keep
 * running.
 */
using Microsoft.Maui.Controls.Shapes;
using Microsoft.Maui.Graphics;
using JalbeRa.Services;
using System.Threading;

namespace JalbeRa.Controls;

[Obsolete]
public partial class FlatActivityIndicator : CustomContentView, IIndicator
{
    private static IDefaultStyleService? _defaultStyleService => DependencyService.Get<IDefaultStyleService>();

    /// <summary>
    /// The default is half of Height at the moment the default is created, which gives the bar
    /// rounded ends.
    /// </summary>
    public static readonly BindableProperty CornerRadiusProperty = BindableProperty<FlatActivityIndicator>.Create(
           x => x.CornerRadius,
           defaultValueCreator: x => new CornerRadius(x.Height / 2),
           defaultBindingMode: BindingMode.OneWay);

    public static readonly BindableProperty CursorColorProperty = BindableProperty<FlatActivityIndicator>.Create(
           x => x.CursorColor,
           defaultValue: DefaultResource.PrimaryColor,
           propertyChanged: (x, _, v) => x.BackgroundBrush = x.GetBrush(),
           defaultBindingMode: BindingMode.OneWay);

    /// <summary>
    /// Length in milliseconds of one sweep, passed to TranslateTo; a larger value makes the cursor
    /// slower.
    /// </summary>
    public static readonly BindableProperty CursorSpeedProperty = BindableProperty<FlatActivityIndicator>.Create(
       x => x.CursorSpeed,
       defaultValue: 2000u,
       defaultBindingMode: BindingMode.OneWay);

    public static readonly BindableProperty CursorIsFadedProperty = BindableProperty<FlatActivityIndicator>.Create(
       x => x.CursorIsFaded,
       defaultValue: true,
       propertyChanged: (x, _, v) => x.BackgroundBrush = x.GetBrush(),
       defaultBindingMode: BindingMode.OneWay);

    public static readonly BindableProperty CursorWidthProperty = BindableProperty<FlatActivityIndicator>.Create(
       x => x.CursorWidth,
       defaultValue: 50,
       propertyChanged: (x, _, v) => x.BackgroundBrush = x.GetBrush(),
       defaultBindingMode: BindingMode.OneWay);

    /// <summary>
    /// Private and derived: the change callbacks of colour, fade and width replace it with a fresh
    /// GetBrush result.
    /// </summary>
    private static readonly BindableProperty BackgroundBrushProperty = BindableProperty<FlatActivityIndicator>.Create(
       x => x.BackgroundBrush,
       defaultValueCreator: x => x.GetBrush(),
       defaultBindingMode: BindingMode.OneWay);

    public FlatActivityIndicator()
    {
        // Set before anything else because Start does nothing while the view is hidden; only
        // EnableAsync makes it visible.
        IsVisible = false;

        InitializeComponent();

        // The service is looked up on each access; when none is registered, or it returns no
        // Style, the current Style is kept.
        if (_defaultStyleService?.GetDefaultStyle<FlatActivityIndicator>(this) is Style defaultStyle)
            Style = defaultStyle;
    }

    protected override Task OnCustomDisappearing()
    {
        // Stopping here clears IsRunning, so a loop still running ends once the view disappears.
        HandleException(Stop);

        return Task.CompletedTask;
    }

    public CornerRadius CornerRadius
    {
        get => (CornerRadius)GetValue(CornerRadiusProperty);
        set => SetValue(CornerRadiusProperty, value);
    }

    /// <summary>
    /// The indicator's colour, as an activity indicator's is named: the cursor colour.
    /// </summary>
    public static readonly BindableProperty ColorProperty = CursorColorProperty;

    public Color Color
    {
        get => CursorColor;
        set => CursorColor = value;
    }

    public Color CursorColor
    {
        get => (Color)GetValue(CursorColorProperty);
        set => SetValue(CursorColorProperty, value);
    }

    public uint CursorSpeed
    {
        get => (uint)GetValue(CursorSpeedProperty);
        set => SetValue(CursorSpeedProperty, value);
    }

    public bool CursorIsFaded
    {
        get => (bool)GetValue(CursorIsFadedProperty);
        set => SetValue(CursorIsFadedProperty, value);
    }

    public int CursorWidth
    {
        get => (int)GetValue(CursorWidthProperty);
        set => SetValue(CursorWidthProperty, value);
    }

    public Brush BackgroundBrush
    {
        get => (Brush)GetValue(BackgroundBrushProperty);
        set => SetValue(BackgroundBrushProperty, value);
    }

    private Brush GetBrush()
    {
        Brush brush;
        // Without fading the cursor is a solid block of CursorColor.
        if (CursorIsFaded == false)
            brush = new SolidColorBrush(CursorColor);
        else
        {
            // The points (0,1) to (1,1) make the gradient horizontal: transparent at both ends and
            // full colour in the middle.
            brush = new LinearGradientBrush
            {
                StartPoint = new Point(0, 1),
                EndPoint = new Point(1, 1)
            };

            ((LinearGradientBrush)brush).GradientStops = new GradientStopCollection
            {
                new GradientStop
                {
                    Offset = 0f,
                    Color = CursorIsFaded ? Colors.Transparent : CursorColor
                },
                new GradientStop
                {
                    Offset = 0.5f,
                    Color = CursorColor
                },
                new GradientStop
                {
                    Offset = 1f,
                    Color = CursorIsFaded ? Colors.Transparent : CursorColor
                }
            };
        }

        return brush;
    }

    public bool IsRunning { get; private set; }

    /// <summary>
    /// Incremented by each Loop call, so every loop can tell whether a newer loop has replaced it.
    /// </summary>
    private int _loopGeneration;

    public async ValueTask<DisposeHandle> EnableAsync(CancellationToken cancellationToken)
        => await _threadService.InvokeOnMainThreadAsync(() =>
        {
            IsVisible = true;

            Start(cancellationToken);

            return new DisposeHandle(this);
        });

    public async Task DisableAsync()
        => await _threadService.InvokeOnMainThreadAsync(Stop);

    protected void Start(CancellationToken cancellationToken)
        => HandleException(() =>
        {
            // This guard keeps a second loop from starting while one is running, and keeps a
            // hidden view from animating.
            if (IsVisible == true && IsRunning == false)
            {
                Opacity = 1;

                Loop(cancellationToken);
            }
        });

    protected void Stop()
    {
        // The loop only sees this at its next condition check, so the current sweep finishes
        // first.
        IsRunning = false;
        Opacity = 0;
        IsVisible = false;
    }

    private async void Loop(CancellationToken cancellationToken)
        => await HandleExceptionAsync(async () =>
        {
            IsRunning = true;
            // If Stop is followed quickly by Start, the old loop could see IsRunning true again,
            // but its generation, say 1, no longer equals 2, so it exits.
            var generation = ++_loopGeneration;

            // Yields once before the first sweep, so Start returns before any animation runs.
            await Task.Delay(1);

            while (IsRunning == true && generation == _loopGeneration && cancellationToken.IsCancellationRequested == false)
                if (IsCurrentlyApparent == true)
                {
                    // With CursorWidth 50, Width 300 and CursorSpeed 2000, the cursor jumps to x =
                    // -50 at once, then glides to x = 300 over 2 seconds.
                    await Cursor.TranslateTo(-CursorWidth, 0, 0);
                    await Cursor.TranslateTo(Width, 0, CursorSpeed);
                }
                else
                    await Task.Delay(100);
        });
}

public class DisposeHandle : IAsyncDisposable
{
    private readonly IIndicator _indicator;

    public DisposeHandle(IIndicator indicator)
    {
        _indicator = indicator;
    }


    /// <summary>
    /// Disposing the handle hides and stops the indicator it was created for.
    /// </summary>
    public async ValueTask DisposeAsync()
    {
        await _indicator.DisableAsync();
    }
}
