// Stand-in for the popup library's navigation contract (no registry serves the library here).
using JalbeRa.Controls.Popups.PopupPages;

namespace JalbeRa.Controls.Popups.Services;

public interface IPopupNavigation
{
    /// <summary>The popups shown, the first one lowest.</summary>
    IReadOnlyList<PopupPage> PopupStack { get; }

    Task PushAsync(PopupPage page, bool animate = true);

    Task PopAsync(bool animate = true);

    Task RemovePageAsync(PopupPage page, bool animate = true);
}
