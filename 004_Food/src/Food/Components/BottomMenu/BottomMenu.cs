using Food.Definitions.Enums;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;

namespace Food.Components.BottomMenu;

/// <summary>
/// A brand's bottom menu: one column per tab the brand adds; a tab's click is raised as its navigation stack.
/// </summary>
public abstract class BottomMenu : Grid, IBottomMenu
{
    public event AsyncHandler<NavigationStackEnum>? Clicked;

    public abstract BottomMenuTab FirstTab { get; }

    public void ActivateTab(NavigationStackEnum current, NavigationStackEnum target)
    {
        foreach (var tab in Children.OfType<BottomMenuTab>())
        {
            if (tab.NavigationStack == current)
                tab.IsActive = false;
            if (tab.NavigationStack == target)
                tab.IsActive = true;
        }
    }

    protected Task BottomMenuTab_Clicked(BottomMenuTab tab) => Clicked.InvokeAsync(tab.NavigationStack);

    protected override void OnChildAdded(Element child)
    {
        base.OnChildAdded(child);

        // Each tab is added in its own column, so the grid grows a column for it.
        while (child is BindableObject view && ColumnDefinitions.Count <= GetColumn(view))
            ColumnDefinitions.Add(new ColumnDefinition(GridLength.Star));
    }
}
