/*
 * Extends the picker so that its style follows the feedback kind of an attached validation object,
 * which by default has a rule that always succeeds.
 */
using Food.Resources;
using System.Linq.Expressions;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using JalbeRa.Validation;
using JalbeRa.Validation.Feedback;

namespace Food.Components;

public class ValidatedCustomPicker : CustomPicker
{
    #region Properties

    /// <summary>
    /// The default is built from a rule that always returns true, so a picker with no assigned
    /// validation still has a non-null one.
    /// </summary>
    public static readonly BindableProperty ValidationProperty =
        BindableProperty<ValidatedCustomPicker>.Create(
            x => x.Validation,
            _ => ValidationBuilder.Build(() => true).Validation,
            defaultBindingMode: BindingMode.OneWay);

    public IValidated Validation
    {
        get => (IValidated)GetValue(ValidationProperty);
        set => SetValue(ValidationProperty, value);
    }

    #endregion

    public ValidatedCustomPicker()
    {
        // The Style follows EffectiveFeedbackKind, which is mapped to an element state and then to
        // an outlined picker style.
        this.SetBinding(
            StyleProperty,
            x => x.Validation.EffectiveFeedbackKind,
            x => StaticStyle.GetOutlinedPickerStyle(x.ToElementState()),
            BindingMode.OneWay);
    }
}
