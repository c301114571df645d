/*
 * Attached properties that rotate a VisualElement toward a Degrees value, either instantly or with
 * an animation. Duration (default 250 ms), Easing (default linear) and the OnRotated callback
 * configure that animation, and OnDegreesChanged reads them whenever Degrees changes. The first
 * value an element receives is applied instantly unless HasInitialTransition is set.
 */
using System;
using Microsoft.Maui;
using Microsoft.Maui.Controls;

namespace JalbeRa.Controls;

static public class RotationTransition
{
    /// <summary>
    /// A null value means no rotation has been requested yet; setting Degrees back to null leaves
    /// the current rotation as it is.
    /// </summary>
    public static readonly BindableProperty DegreesProperty =
        BindableProperty<VisualElement>.CreateAttached<double?>(
            GetDegrees,
            default(double?),
            OnDegreesChanged
        );
    public static readonly BindableProperty HasInitialTransitionProperty =
        BindableProperty<VisualElement>.CreateAttached<bool>(GetHasInitialTransition, false);

    public static double? GetDegrees(this VisualElement bindable) => (double?)bindable.GetValue(DegreesProperty);
    public static void SetDegrees(this VisualElement bindable, double? value) => bindable.SetValue(DegreesProperty, value);
    public static bool GetHasInitialTransition(VisualElement bindable) => (bool)bindable.GetValue(HasInitialTransitionProperty);
    public static void SetHasInitialTransition(VisualElement bindable, bool value) => bindable.SetValue(HasInitialTransitionProperty, value);

    public static readonly BindableProperty DurationProperty =
        BindableProperty<VisualElement>.CreateAttached<uint>(GetDuration, 250u);

    public static readonly BindableProperty EasingProperty =
        BindableProperty<VisualElement>.CreateAttached<Easing>(GetEasing, _ => Easing.Linear);

    public static uint GetDuration(VisualElement bindable) => (uint)bindable.GetValue(DurationProperty);
    public static void SetDuration(VisualElement bindable, uint value) => bindable.SetValue(DurationProperty, value);
    public static Easing GetEasing(VisualElement bindable) => (Easing)bindable.GetValue(EasingProperty);
    public static void SetEasing(VisualElement bindable, Easing value) => bindable.SetValue(EasingProperty, value);

    public static readonly BindableProperty OnRotatedProperty =
        BindableProperty<VisualElement>.CreateAttached<Action<VisualElement>>(GetOnRotated, default(Action<VisualElement>));

    public static Action<VisualElement> GetOnRotated(this VisualElement bindable) => (Action<VisualElement>)bindable.GetValue(OnRotatedProperty);
    public static void SetOnRotated(this VisualElement bindable, Action<VisualElement> value) => bindable.SetValue(OnRotatedProperty, value);

    public static void OnDegreesChanged(VisualElement bindable, double? oldValue, double? newValue)
    {
        // A missing old value marks the first assignment, which skips animation unless
        // HasInitialTransition is true. In that case the old value counts as 0.
        if (!oldValue.HasValue && !GetHasInitialTransition(bindable))
        {
            if (newValue.HasValue)
            {
                // Any running rotation animation is stopped so it cannot overwrite the value set
                // directly.
                bindable.AbortAnimation("RotationTransition");
                bindable.Rotation = newValue.Value;
            }
        }
        else if (newValue.HasValue)
        {
            // Both angles are reduced modulo 360, and the sign is kept. For example, 370 becomes
            // 10 and -30 stays -30.
            oldValue = oldValue.GetValueOrDefault() % 360;
            newValue %= 360;

            // With an old value of 350 and a new value of 10, direction is -1 and range is 340.
            // The animation therefore runs backward from 350 to 10 rather than taking the short
            // 20-degree path.
            double direction = oldValue < newValue ? 1 : -1;

            double range = Math.Max(oldValue.Value, newValue.Value) - Math.Min(oldValue.Value, newValue.Value);

            // The callback receives eased progress from 0 to 1 in frames of 16 ms, and OnRotated
            // runs when the animation finishes.
            bindable.Animate("RotationTransition", (i) => bindable.Rotation = oldValue.Value + direction * i * range,
                16, GetDuration(bindable), GetEasing(bindable), (i, final) => bindable.GetOnRotated()?.Invoke(bindable));
        }
    }
}
