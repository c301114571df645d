/*
 * Builds a stepper-style input with decrement and increment buttons and exposes bindable
 * properties for the text, button glyphs, automation ids and each button's enabled state. Clicks
 * do not change Text. Each button's click handler raises Decremented or Incremented, passing the
 * clicked button as sender and this control as the argument, so subscribers decide what a step
 * means.
 */
using JalbeRa.Controls;
using JalbeRa.Converters;
using System;

namespace Food.Components;

public partial class IncrementalInput : CustomContentView
{
	public IncrementalInput()
	{
		// Loads the XAML-declared visual tree from the generated partial class; it must run before
		// any named element of the control is used.
		InitializeComponent();
	}

	#region Properties
	public static readonly BindableProperty TextProperty
			= BindableProperty.Create(
					nameof(Text),
					typeof(string),
					typeof(IncrementalInput),
					default(string));

	public string Text
	{
		get => (string)GetValue(TextProperty);
		set => SetValue(TextProperty, value);
	}

	/// <summary>
	/// The event argument is the control itself rather than an EventArgs, so a handler can read or
	/// set Text on the control that raised it.
	/// </summary>
	public event EventHandler<IncrementalInput> Decremented;
	public event EventHandler<IncrementalInput> Incremented;

	/// <summary>
	/// Defaults to the minus glyph from the app's static resources, so callers only set it to
	/// replace that icon.
	/// </summary>
	public static readonly BindableProperty DecrementButtonGlyphProperty
			= BindableProperty.Create(
					nameof(DecrementButtonGlyph),
					typeof(string),
					typeof(IncrementalInput),
					Food.Resources.StaticResource.Glyph_IconMinus);

	public string DecrementButtonGlyph
	{
		get => (string)GetValue(DecrementButtonGlyphProperty);
		set => SetValue(DecrementButtonGlyphProperty, value);
	}

	public static readonly BindableProperty IncrementButtonGlyphProperty
			= BindableProperty.Create(
					nameof(IncrementButtonGlyph),
					typeof(string),
					typeof(IncrementalInput),
					Food.Resources.StaticResource.Glyph_IconPlus);

	public string IncrementButtonGlyph
	{
		get => (string)GetValue(IncrementButtonGlyphProperty);
		set => SetValue(IncrementButtonGlyphProperty, value);
	}

	/// <summary>
	/// Defaults to null, leaving the button without an automation id until a caller sets one.
	/// </summary>
	public static readonly BindableProperty DecrementButtonAutomationIdProperty
			= BindableProperty.Create(
					nameof(DecrementButtonAutomationId),
					typeof(string),
					typeof(IncrementalInput),
					default(string));

	public string DecrementButtonAutomationId
	{
		get => (string)GetValue(DecrementButtonAutomationIdProperty);
		set => SetValue(DecrementButtonAutomationIdProperty, value);
	}

	public static readonly BindableProperty IncrementButtonAutomationIdProperty
			= BindableProperty.Create(
					nameof(IncrementButtonAutomationId),
					typeof(string),
					typeof(IncrementalInput),
					default(string));

	public string IncrementButtonAutomationId
	{
		get => (string)GetValue(IncrementButtonAutomationIdProperty);
		set => SetValue(IncrementButtonAutomationIdProperty, value);
	}

	/// <summary>
	/// Defaults to false, so IsDecrementButtonEnabled reads false until the consumer sets or binds
	/// it; the increment flag below behaves the same way.
	/// </summary>
	public static readonly BindableProperty IsDecrementButtonEnabledProperty
			= BindableProperty.Create(
					nameof(IsDecrementButtonEnabled),
					typeof(bool),
					typeof(IncrementalInput),
					default(bool));

	public bool IsDecrementButtonEnabled
	{
		get => (bool)GetValue(IsDecrementButtonEnabledProperty);
		set => SetValue(IsDecrementButtonEnabledProperty, value);
	}

	public static readonly BindableProperty IsIncrementButtonEnabledProperty
			= BindableProperty.Create(
					nameof(IsIncrementButtonEnabled),
					typeof(bool),
					typeof(IncrementalInput),
					default(bool));

	public bool IsIncrementButtonEnabled
	{
		get => (bool)GetValue(IsIncrementButtonEnabledProperty);
		set => SetValue(IsIncrementButtonEnabledProperty, value);
	}

	public static readonly BindableProperty ChildAutomationIdProperty
			= BindableProperty.Create(
					nameof(ChildAutomationId),
					typeof(string),
					typeof(IncrementalInput),
					default(string));

	public string ChildAutomationId
	{
		get => (string)GetValue(ChildAutomationIdProperty);
		set => SetValue(ChildAutomationIdProperty, value);
	}
	#endregion

	#region Event Handlers
	/// <summary>
	/// Decremented stays null when nothing has subscribed, so the null-conditional makes such a
	/// click do nothing; HandleException wraps the invocation, and the increment handler below
	/// follows the same pattern.
	/// </summary>
	void DecrementButton_Clicked(object sender, EventArgs e)
		=> HandleException(() => Decremented?.Invoke(sender, this));

	void IncrementButton_Clicked(object sender, EventArgs e )
		=> HandleException(() => Incremented?.Invoke(sender, this));
	#endregion
}
