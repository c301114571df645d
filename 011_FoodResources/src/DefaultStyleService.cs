/*
 * Maps a control instance to its default style by testing its runtime type against the custom
 * control types and returning the matching StaticStyle property. Arms are tested top to bottom and
 * the first matching type wins, so an element that matches several listed types gets the earliest
 * one's style. A null element or an unlisted type falls through to the discard arm and gets null.
 */
using Microsoft.Maui.Controls.Shapes;
using JalbeRa.Controls;
using JalbeRa.Helpers;
using JalbeRa.Services;

namespace Food.Resources;

/// <summary>
/// Default Style Service
/// </summary>
public class DefaultStyleService : IDefaultStyleService
{
    /// <inheritdoc />
    public Style GetDefaultStyle<TElement>(TElement element) where TElement : Element => element switch
    {
        // Each arm reads a StaticStyle property that builds a new Style on every read, so two
        // elements of the same type never receive the same Style instance.
        CustomButton => StaticStyle.DefaultButton,
        CustomCheckBox => StaticStyle.CheckBoxNormal,
        CustomEditor  => StaticStyle.OutlinedEditorNormal,
        CustomEntry   => StaticStyle.OutlinedEntryNormal,
        FlatActivityIndicator => StaticStyle.FlatActivityIndicatorFaded,
        CustomNavigationPage => StaticStyle.CustomNavigationPageStyle,
        CustomDatePicker => StaticStyle.OutlinedDatePickerNormal,
        CustomPicker => StaticStyle.OutlinedPickerNormal,
        CustomRadioButton => StaticStyle.CustomRadioButtonNormal,
        SpecialRadioButton => StaticStyle.SpecialRadioButtonNormal,
        CustomTimePicker => StaticStyle.OutlinedTimePickerNormal,
        CustomProgressBar => StaticStyle.ProgressBarStyle,
        CustomSearchBar => StaticStyle.SearchBarOutlinedStyle,
        CustomSlider => StaticStyle.SliderStyle,
        CustomSwitch => StaticStyle.SwitchStyle,
        _ => null,
    };
}
