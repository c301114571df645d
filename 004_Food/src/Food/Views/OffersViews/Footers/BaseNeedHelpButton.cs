using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Services;

namespace Food.Views.OffersViews.Footers;

/// <summary>
/// The "need help?" button at the foot of the offers, as each brand draws it (IContentProvider.NeedHelpButton).
/// A brand decides what a tap does (by default it raises Clicked) and whether the button sticks to the side.
/// </summary>
public abstract class BaseNeedHelpButton : CustomContentView
{
    public event AsyncHandler Clicked;

    protected BaseNeedHelpButton()
    {
        var button = new CustomButton
        {
            Style = StaticStyle.MediumSecondaryButtonLight,
            Text = GenericTextResource.NeedHelp,
        };
        button.Clicked += CustomButton_Clicked;
        button.SetBinding(InputTransparentProperty, new Binding(nameof(IsLockInUse), source: this));
        Content = button;
    }

    /// <summary>
    /// True when the button sits against the screen's side (no side margin).
    /// </summary>
    public virtual bool IsStuckToSide => false;

    protected virtual async void CustomButton_Clicked(object sender, EventArgs e) =>
        await HandleExceptionAsync(() => UseLockAsync(() => Clicked.InvokeAsync()));
}
