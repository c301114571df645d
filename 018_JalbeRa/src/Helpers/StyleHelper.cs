namespace JalbeRa.Helpers;

public static class StyleHelper
{
    /// <summary>
    /// Applies a style by hand, for objects that do not take a Style themselves (an image source)
    /// or that apply it again over their own values: the old style's properties are cleared first,
    /// then the new style's setters are set, the BasedOn styles first so the style's own setters win.
    /// </summary>
    public static void ApplyCustomStyle(BindableObject target, Style? style, Style? oldStyle = null)
    {
        for (var old = oldStyle; old is not null; old = old.BasedOn)
            foreach (var setter in old.Setters)
                target.ClearValue(setter.Property);

        var chain = new Stack<Style>();
        for (var current = style; current is not null; current = current.BasedOn)
            chain.Push(current);

        foreach (var current in chain)
            foreach (var setter in current.Setters)
            {
                if (setter.Value is BindingBase binding)
                    target.SetBinding(setter.Property, binding);
                else
                    target.SetValue(setter.Property, setter.Value);
            }
    }
}
