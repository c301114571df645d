/*
 * Ready-made transitions that map an animation progress value i, running from 0 to 1, onto an
 * element's opacity, scale or vertical offset.
 */
namespace JalbeRa.Controls;

public static class Transitions {
    /// <summary>
    /// Mirrors progress: i = 0.25 is drawn as 0.75, so a show transition plays backwards when
    /// hiding.
    /// </summary>
    public static Transition Reversed(this Transition original) =>
        (bindable, i) => original(bindable, 1 - i);

    public static Transition OpacityIn { get; } = (bindable, i) => {
        bindable.Opacity = i;
    };

    public static Transition ScaleIn { get; } = (bindable, i) => {
        bindable.Scale = i;
    };

    public static Transition GentleScaleInFadeIn { get; } = (bindable, i) => {
        bindable.Opacity = i;
        bindable.Scale = 0.875 + 0.125 * i; // Start with 87.5% to 100%
    };

    public static Transition SlideUp { get; } = (bindable, i) => {
        // At i = 0 the element sits one full height below its place, and at i = 1 it is back in
        // place.
        bindable.TranslationY = (1 - i) * bindable.Height;
    };
}
