namespace JalbeRa.Controls.Extensions;

public static class ElementExtensions
{
    /// <summary>
    /// Runs the named animation to its end; the task gives true when it was cancelled (aborted or
    /// replaced by one of the same name) and false when it finished.
    /// </summary>
    public static Task<bool> AnimateAsync(this IAnimatable element, string name, Action<double> callback, uint rate = 16, uint length = 250, Easing? easing = null)
    {
        var done = new TaskCompletionSource<bool>();
        element.Animate(name, callback, rate, length, easing, (_, cancelled) => done.TrySetResult(cancelled));
        return done.Task;
    }

    /// <summary>
    /// Runs the configuration on the object and hands the same object back, so it can be set up
    /// inside an expression.
    /// </summary>
    public static T Configure<T>(this T target, Action<T> configure)
    {
        configure(target);
        return target;
    }
}
