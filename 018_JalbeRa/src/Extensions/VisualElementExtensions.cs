namespace JalbeRa.Extensions;

public static class VisualElementExtensions
{
    /// <summary>
    /// The parents of an element, closest first, up to the root.
    /// </summary>
    public static IEnumerable<Element> Ancestors(this Element element)
    {
        for (var current = element?.Parent; current is not null; current = current.Parent)
            yield return current;
    }

    /// <summary>
    /// The element's position summed over its parents, up to (not including) relativeTo, or up to
    /// the root when it is null. A scrolled ScrollView moves its content by its scroll offset.
    /// </summary>
    public static (double X, double Y) GetAbsoluteOffset(this VisualElement element, VisualElement? relativeTo = null)
    {
        double x = 0, y = 0;
        for (Element? current = element; current is VisualElement visual && current != relativeTo; current = current.Parent)
        {
            x += visual.X;
            y += visual.Y;
            if (current != element && current is ScrollView scroll)
            {
                x -= scroll.ScrollX;
                y -= scroll.ScrollY;
            }
        }
        return (x, y);
    }

    /// <summary>
    /// Shows the element while the action runs and hides it afterwards, also when the action fails.
    /// </summary>
    public static async Task IsVisibleFor(this VisualElement element, Func<Task> action)
    {
        element.IsVisible = true;
        try
        {
            await action();
        }
        finally
        {
            element.IsVisible = false;
        }
    }

    /// <summary>
    /// The id that UI automation finds the element by when none is set: its semantic description,
    /// else its style id, else its type name.
    /// </summary>
    public static string GetAccessibilityValue(this Element element)
    {
        var description = element is BindableObject bindable ? SemanticProperties.GetDescription(bindable) : null;
        if (!string.IsNullOrWhiteSpace(description))
            return description;
        return string.IsNullOrWhiteSpace(element.StyleId) ? element.GetType().Name : element.StyleId;
    }
}
