/*
 * A toggleable chip control whose two-way bindable IsActive state picks its style. Each change of
 * IsActive swaps ChipStyle between the inactive and active static styles. A click flips the state
 * under the IsDeactivatable and IsEnabled rules, while SetIsActive assigns it directly. Either
 * path then raises Activated or Deactivated to match the new state.
 */
using System;
using Microsoft.Maui.Controls;


namespace Food.Components;


public partial class Chip : JalbeRa.Controls.CustomContentView
{
    public Chip()
    {
        InitializeComponent();
    }

    #region Properties
    /// <summary>
    /// ChipStyle's default comes from GetAppropriateStyle, so a new chip (IsActive false) starts
    /// with the inactive style. The IsActive callback runs only when the value actually changes.
    /// </summary>
    public static readonly BindableProperty
        IsActiveProperty = BindableProperty.Create(
            propertyName: nameof(IsActive),
            returnType: typeof(bool),
            declaringType: typeof(Chip),
            defaultValue: false,
            propertyChanged: (c, _, v) =>
            ((Chip)c).UpdateStyle(),
            defaultBindingMode: BindingMode.TwoWay),
        IsDeactivatableProperty = BindableProperty.Create(
            propertyName: nameof(IsDeactivatable),
            returnType: typeof(bool),
            declaringType: typeof(Chip),
            defaultValue: true,
            defaultBindingMode: BindingMode.TwoWay),
        ChipStyleProperty = BindableProperty.Create(
            propertyName: nameof(ChipStyle),
            returnType: typeof(Style),
            declaringType: typeof(Chip),
            defaultValueCreator: c => ((Chip)c).GetAppropriateStyle(),
            defaultBindingMode: BindingMode.TwoWay),
        TextProperty = BindableProperty.Create(
            propertyName: nameof(Text),
            returnType: typeof(string),
            declaringType: typeof(Chip),
            defaultValue: default(string),
            defaultBindingMode: BindingMode.TwoWay);

    public event JalbeRa.Definitions.Services.Handler<Chip>? Activated, Deactivated;


    void UpdateStyle()
    {
        ChipStyle = GetAppropriateStyle();
    }
    Style GetAppropriateStyle()
    {
        if (!IsActive)
            return Food.Resources.StaticStyle.ChipInactiveStyle;
        return Food.Resources.StaticStyle.ChipActiveStyle;
    }


    public bool IsActive
    {
        get => (bool)GetValue(IsActiveProperty);
        set => SetValue(IsActiveProperty, value);
    }
    public bool IsDeactivatable
    {
        get => (bool)GetValue(IsDeactivatableProperty);
        set => SetValue(IsDeactivatableProperty, value);
    }
    public Style ChipStyle
    {
        get => (Style)GetValue(ChipStyleProperty);
        set => SetValue(ChipStyleProperty, value);
    }
    public string? Text
    {
        get => (string?)GetValue(TextProperty);
        set => SetValue(TextProperty, value);
    }
    #endregion

    #region Behaviors
    /// <summary>
    /// An active chip turns off only when IsDeactivatable is true, and an inactive one turns on
    /// only when IsEnabled is true. For example, IsActive true with IsDeactivatable false makes the
    /// click do nothing. The event fires after the flip, so handlers see the new state.
    /// </summary>
    void ChipButton_Clicked(object sender, EventArgs e) => HandleException(() => UseLock(() =>
    {
        if (IsActive && IsDeactivatable || (!IsActive && IsEnabled))
        {
            IsActive = !IsActive;

            (IsActive ? Activated : Deactivated)?.Invoke(this);
        }
    }));

    /// <summary>
    /// Bypasses both click rules and raises the event even when the value is unchanged, in which
    /// case the style stays as it is.
    /// </summary>
    public void SetIsActive(bool value) => HandleException(() =>
    {
        IsActive = value;

        (IsActive ? Activated : Deactivated)?.Invoke(this);
    });
    #endregion

    #region Automation
    /// <summary>
    /// A string property defaulting to null with no change callback; this code-behind never reads
    /// it.
    /// </summary>
    public static readonly BindableProperty ChildAutomationIdProperty = BindableProperty.Create(nameof(ChildAutomationId), typeof(string), typeof(Chip), null, BindingMode.TwoWay);
    public string? ChildAutomationId
    {
        get { return (string?)GetValue(ChildAutomationIdProperty); }
        set { SetValue(ChildAutomationIdProperty, value); }
    }
    #endregion
}
