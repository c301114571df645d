/*
 * Draws a ring on a GraphicsView. Each property is made by Create<T>, whose change callback calls
 * Invalidate, so any change triggers a redraw. RingDrawable reads the view's current values at
 * draw time instead of copying them.
 */
namespace Food.Components;

/// <summary>
/// A ring that fills clockwise from the top: its track, and over it the Progress (0 to 1) drawn in ProgressColor.
/// </summary>
public class CircleProgressIndicator : GraphicsView
{
    public static readonly BindableProperty ProgressProperty = Create(nameof(Progress), 0d);
    public static readonly BindableProperty ProgressColorProperty = Create(nameof(ProgressColor), Colors.Black);
    public static readonly BindableProperty TrackColorProperty = Create(nameof(TrackColor), Colors.LightGray);
    public static readonly BindableProperty ThicknessProperty = Create(nameof(Thickness), 4f);

    public CircleProgressIndicator()
    {
        Drawable = new RingDrawable(this);
    }

    public double Progress { get => (double)GetValue(ProgressProperty); set => SetValue(ProgressProperty, value); }
    public Color ProgressColor { get => (Color)GetValue(ProgressColorProperty); set => SetValue(ProgressColorProperty, value); }
    public Color TrackColor { get => (Color)GetValue(TrackColorProperty); set => SetValue(TrackColorProperty, value); }
    public float Thickness { get => (float)GetValue(ThicknessProperty); set => SetValue(ThicknessProperty, value); }

    private static BindableProperty Create<T>(string name, T defaultValue) =>
        BindableProperty.Create(name, typeof(T), typeof(CircleProgressIndicator), defaultValue,
            propertyChanged: (bindable, _, _) => ((CircleProgressIndicator)bindable).Invalidate());

    private sealed class RingDrawable(CircleProgressIndicator view) : IDrawable
    {
        public void Draw(ICanvas canvas, RectF dirtyRect)
        {
            // The stroke is centred on the path, so the ellipse is inset by half the thickness to
            // keep it inside the bounds. A 100×100 view with thickness 4 gives a 96×96 ring
            // starting at offset 2.
            var inset = view.Thickness / 2;
            var ring = dirtyRect.Inflate(-inset, -inset);
            canvas.StrokeSize = view.Thickness;

            canvas.StrokeColor = view.TrackColor;
            canvas.DrawEllipse(ring);

            // Out-of-range values are clamped: 1.3 draws a full ring, and -0.2 draws only the
            // track.
            var progress = Math.Clamp(view.Progress, 0, 1);
            if (progress <= 0)
                return;

            canvas.StrokeColor = view.ProgressColor;
            // A full ring is drawn as an ellipse rather than an arc. Otherwise the arc starts at
            // 90° (the top) and ends 360×progress degrees clockwise. For example, 0.25 ends at 0°,
            // a quarter-turn from the top to the right side.
            if (progress >= 1)
                canvas.DrawEllipse(ring);
            else
                canvas.DrawArc(ring, 90, 90 - (float)(360 * progress), true, false);
        }
    }
}
