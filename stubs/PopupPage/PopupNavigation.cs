// Stand-in for the popup library's PopupNavigation (no registry serves the library here). With no screen to draw
// on, it keeps the stack of shown popups: a pushed popup joins the app's logical tree (so its styles and resources
// resolve) until it is popped.
using JalbeRa.Controls.Popups.PopupPages;

namespace JalbeRa.Controls.Popups.Services.Implementations;

public class PopupNavigation : IPopupNavigation
{
    public static IPopupNavigation Instance { get; } = new PopupNavigation();

    private readonly List<PopupPage> _stack = new();

    public IReadOnlyList<PopupPage> PopupStack
    {
        get { lock (_stack) return _stack.ToList(); }
    }

    public Task PushAsync(PopupPage page, bool animate = true)
    {
        lock (_stack)
        {
            if (_stack.Contains(page))
                throw new InvalidOperationException("The popup is already shown.");
            _stack.Add(page);
        }
        page.Parent = Application.Current;
        return Task.CompletedTask;
    }

    public Task PopAsync(bool animate = true)
    {
        PopupPage page;
        lock (_stack)
        {
            if (_stack.Count == 0)
                throw new InvalidOperationException("No popup is shown.");
            page = _stack[^1];
            _stack.RemoveAt(_stack.Count - 1);
        }
        page.Parent = null;
        return Task.CompletedTask;
    }

    public Task RemovePageAsync(PopupPage page, bool animate = true)
    {
        lock (_stack)
        {
            if (!_stack.Remove(page))
                throw new InvalidOperationException("The popup is not shown.");
        }
        page.Parent = null;
        return Task.CompletedTask;
    }
}
