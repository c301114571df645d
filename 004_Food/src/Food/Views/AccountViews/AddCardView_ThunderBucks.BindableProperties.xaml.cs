/*
 * Declares two two-way bindable properties on the view: Step, whose changes are passed to
 * OnStepChanged, and a private Vm that holds the view's AddCardViewModel_ThunderBucks.
 */
using Food.Application.Enums;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Definitions.Enums;
using Food.Resources;
using JalbeRa;
using JalbeRa.Controls;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;

namespace Food.Views.AccountViews;

public partial class AddCardView_ThunderBucks : CustomContentView
{
    #region CLR BINDABLE PROPERTY - Step

    /// <summary>
    /// Step starts at the enum's default value, and every change calls OnStepChanged with both the
    /// old and the new value.
    /// </summary>
    public static readonly BindableProperty StepProperty = BindableProperty<AddCardView_ThunderBucks>.Create<AddThunderBucksCardStepEnum>(
        view => view.Step,
        default(AddThunderBucksCardStepEnum),
        (view, oldValue, value) => view.OnStepChanged(oldValue, value),
        null,
        null,
        null,
        BindingMode.TwoWay);

    #endregion

    #region CLR BINDABLE PROPERTY - Vm
    
    /// <summary>
    /// Unlike Step, Vm gets its initial value from a lambda that creates a new
    /// AddCardViewModel_ThunderBucks rather than from a fixed default.
    /// </summary>
    private static readonly BindableProperty VmProperty =
	    BindableProperty<AddCardView_ThunderBucks>.Create<AddCardViewModel_ThunderBucks>(view => view.Vm,
	    view => new AddCardViewModel_ThunderBucks(),
	    null,
	    null,
	    null,
	    null,
	    BindingMode.TwoWay
    );

    #endregion
}
