using System.ComponentModel;
using Microsoft.Maui.Controls.Shapes;
using JalbeRa.Services;

namespace JalbeRa.Controls;

/// <summary>
/// A helper class which sets a UI element to automatically round it's corners to create a circle or pill shape.
/// <br />
/// XAML example: <Button local:RoundedCorners.RoundedCornersEnabled="True"/>
/// <br />
/// C# example: <br />
/// <b>RoundedCorners.SetRoundedCornersEnabled(mybutton, true);</b>
/// </summary>
public static class RoundedCorners
{
    /// <summary>
    /// Resolved on every access, so the service must be registered with DependencyService before
    /// any element sets this property or raises a size change.
    /// </summary>
    private static IExceptionHandlingService _exceptionHandling => DependencyService.Get<IExceptionHandlingService>();

    /// <summary>
    /// Defines RoundedCornersEnabled as an attached property on a BindableObject (VisualElement)
    /// </summary>
    public static readonly BindableProperty RoundedCornersEnabledProperty =
        BindableProperty<BindableObject>.CreateAttached<bool>(
            GetRoundedCornersEnabled,
            false,
            OnChanged,
            null,
            null,
            null,
            BindingMode.OneWay
        );

    /// <summary>
    /// Gets the value of RoundedCornersEnabled
    /// </summary>
    public static bool GetRoundedCornersEnabled(this BindableObject target) =>
        (bool) target.GetValue(RoundedCornersEnabledProperty);

    /// <summary>
    /// Sets the value of RoundedCornersEnabled
    /// </summary>
    public static void SetRoundedCornersEnabled(this BindableObject target, bool value) =>
        target.SetValue(RoundedCornersEnabledProperty, value);

    private static void OnChanged(BindableObject target, bool oldValue, bool newValue)
    {
        // Every branch runs through the shared handler, so a failure while attaching or applying
        // corners is routed there instead of escaping to the caller.
        _exceptionHandling.Handle(() =>
        {
            if (newValue)
            {
                // Only these four types are handled; any other element accepts the property but
                // nothing changes.
                switch (target)
                {
                    // Apply initial corners
                    case Frame frame:
                        // The size may not be known yet when the property is first set;
                        // GetIdealRoundedCornerRadius then clamps to zero and the size handler
                        // fixes it later.
                        SetRoundedCorners(frame);

                        // Also keep them rounded if the size changes
                        frame.PropertyChanged += Frame_SizeChanged;
                        break;

                    // Apply initial corners
                    case Button button:
                        SetRoundedCorners(button);

                        // Also keep them rounded if the size changes
                        button.PropertyChanged += Button_SizeChanged;
                        break;

                    case BoxView box:
                        SetRoundedCorners(box);

                        // Also keep them rounded if the size changes
                        box.PropertyChanged += BoxView_SizeChanged;
                        break;

                    case Border border:
                        SetRoundedCorners(border);

                        // Also keep them rounded if the size changes
                        border.PropertyChanged += BorderView_SizeChanged;
                        break;
                }
            }
            else
            {
                switch (target)
                {
                    case Frame frame:
                        // Detaching is the only undo: the radius last set stays on the element, so
                        // turning the property off freezes the current shape rather than restoring
                        // square corners.
                        frame.PropertyChanged -= Frame_SizeChanged;
                        break;

                    case Button button:
                        button.PropertyChanged -= Button_SizeChanged;
                        break;

                    case BoxView box:
                        box.PropertyChanged -= BoxView_SizeChanged;
                        break;

                    case Border border:
                        border.PropertyChanged -= BorderView_SizeChanged;
                        break;
                }
            }
        });
    }

    /// <summary>
    /// Reacts only to Width and Height notifications and ignores every other property change, so a
    /// radius set before layout is corrected once a real size arrives.
    /// </summary>
    private static void Frame_SizeChanged(object sender, PropertyChangedEventArgs args) =>
        _exceptionHandling.Handle(() =>
        {
            switch (args.PropertyName)
            {
                case "Height":
                case "Width":
                    SetRoundedCorners((Frame) sender);
                    break;
            }
        });

    private static void Button_SizeChanged(object sender, PropertyChangedEventArgs args) =>
        _exceptionHandling.Handle(() =>
        {
            switch (args.PropertyName)
            {
                case "Height":
                case "Width":
                    SetRoundedCorners((Button) sender);
                    break;
            }
        });

    private static void BoxView_SizeChanged(object sender, PropertyChangedEventArgs args) =>
        _exceptionHandling.Handle(() =>
        {
            switch (args.PropertyName)
            {
                case "Height":
                case "Width":
                    SetRoundedCorners((BoxView) sender);
                    break;
            }
        });

    private static void BorderView_SizeChanged(object sender, PropertyChangedEventArgs args) =>
        _exceptionHandling.Handle(() =>
        {
            switch (args.PropertyName)
            {
                case "Height":
                case "Width":
                    SetRoundedCorners((Border) sender);
                    break;
            }
        });

    /// <summary>
    /// Calculates an ideal corner radius value to make a square shape into a circle or to make a long rectangle into a pill shape.
    /// </summary>
    /// <returns>Half of the shortest of the size values from width and height</returns>
    public static double GetIdealRoundedCornerRadius(this VisualElement elem) =>
        Math.Max(0, Math.Min(elem.Height, elem.Width) / 2.0);

    private static void SetRoundedCorners(Frame frame)
    {
        // Frame takes a float, so the radius is kept fractional here, unlike the other element
        // types, which are floored to whole units.
        frame.CornerRadius = (float) GetIdealRoundedCornerRadius(frame);
    }

    private static void SetRoundedCorners(Button button)
    {
        // Flooring keeps the radius at or under half the shorter side. For example, a 45 by 120
        // button gets 22, not 22.5.
        button.CornerRadius = (int) Math.Floor(GetIdealRoundedCornerRadius(button));
    }

    private static void SetRoundedCorners(BoxView box)
    {
        // They must stay as integers even on iOS
        box.CornerRadius = (int) Math.Floor(GetIdealRoundedCornerRadius(box));
    }

    /// <summary>
    /// A new RoundRectangle replaces StrokeShape on each resize, so any shape assigned to the
    /// border elsewhere is overwritten.
    /// </summary>
    private static void SetRoundedCorners(Border border)
    {
        // They must stay as integers even on iOS
        border.StrokeShape = new RoundRectangle
        {
            CornerRadius = new CornerRadius((int) Math.Floor(GetIdealRoundedCornerRadius(border)))
        };
    }
}
