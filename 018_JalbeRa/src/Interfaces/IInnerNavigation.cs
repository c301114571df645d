/*
 * Declares in-app navigation over CustomContentView instances: a page stack with push, pop,
 * removal and pop-to-root or pop-to-view-type, tab switching keyed by an enum, and a separate
 * modal stack.
 */
using JalbeRa.Controls;
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace JalbeRa.Interfaces;

public interface IInnerNavigation
{
    IEnumerable<CustomContentView> CurrentStack { get; }

    Task PopAsync(bool animated = false);
    Task RemoveAsync(params CustomContentView[] views);
    Task PopToRootAsync();
    Task PopToViewAsync(Type viewType);
    Task PushAsync(CustomContentView view, bool animated = false);

    /// <summary>
    /// Combines tab selection with a push; popToRootBefore has no default, so each caller must
    /// choose it.
    /// </summary>
    Task PushAsync(CustomContentView view, Enum tabEnum, bool popToRootBefore);
    Task SwitchToTabAsync(Enum tabEnum, bool thenPopToRoot = false);

    public IReadOnlyList<CustomContentView> ModalStack { get; }
    Task PushModalAsync(CustomContentView modal);
    Task PopModalAsync();
}
