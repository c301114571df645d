/*
 * Bottom-menu contract: an async Clicked event carries a navigation stack value, and ActivateTab
 * switches from the current stack to the target stack.
 */
using Food.Definitions.Enums;
using JalbeRa.Definitions.Services;

namespace Food.Components.BottomMenu;

public interface IBottomMenu
{
    event AsyncHandler<NavigationStackEnum> Clicked;

    BottomMenuTab FirstTab { get; }

    void ActivateTab(NavigationStackEnum current, NavigationStackEnum target);
}
