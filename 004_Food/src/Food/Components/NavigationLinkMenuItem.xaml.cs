namespace Food.Components;

using Food.Resources;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using Microsoft.Maui.Graphics;
using JalbeRa.Controls;
using System.Linq.Expressions;
using System.Reflection;

/// <summary>
/// Represents a custom navigation link menu item.
/// </summary>
[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class NavigationLinkMenuItem : ContentView
{
	/// <summary>
	/// The XAML root binds its layout to this control through a RelativeSource, so each bindable
	/// property below feeds the labels and the button directly.
	/// </summary>
	public NavigationLinkMenuItem()
	{
		InitializeComponent();
	}

	/// <summary>
	/// Occurs when the component is clicked.
	/// </summary>
	public event EventHandler Clicked;

	/// <summary>
	/// The backing store for the <see cref="ChildAutomationId"/> property.
	/// </summary>
	public static readonly BindableProperty ChildAutomationIdProperty = BindableProperty.Create(nameof(ChildAutomationId), typeof(string), typeof(NavigationLinkMenuItem), null, BindingMode.OneWay);

	/// <summary>
	/// Gets or sets the automation identifier of the child element.
	/// </summary>
	public string ChildAutomationId
	{
		// This value becomes the inner button's AutomationId, because the button is the element
		// that receives the taps.
		get => (string)GetValue(ChildAutomationIdProperty);
		set => SetValue(ChildAutomationIdProperty, value);
	}

	/// <summary>
	/// The backing store for the <see cref="ExtraText"/> property.
	/// </summary>
	public static readonly BindableProperty ExtraTextProperty = BindableProperty<NavigationLinkMenuItem>.Create<string>(x => x.ExtraText, null, null, null, null, null, BindingMode.OneWay);

	/// <summary>
	/// Gets or sets the additional text displayed.
	/// </summary>
	public string ExtraText
	{
		get => (string)GetValue(ExtraTextProperty);
		set => SetValue(ExtraTextProperty, value);
	}

	/// <summary>
	/// The backing store for the <see cref="Icon"/> property.
	/// </summary>
	public static readonly BindableProperty IconProperty = BindableProperty<NavigationLinkMenuItem>.Create<string>(x => x.Icon, null, null, null, null, null, BindingMode.OneWay);

	/// <summary>
	/// Gets or sets the icon displayed.
	/// </summary>
	public string Icon
	{
		get => (string)GetValue(IconProperty);
		set => SetValue(IconProperty, value);
	}

	/// <summary>
	/// The backing store for the <see cref="RightIcon"/> property.
	/// </summary>
	public static readonly BindableProperty RightIconProperty = BindableProperty<NavigationLinkMenuItem>.Create<string>(x => x.RightIcon, StaticResource.Glyph_IconArrowRight, null, null, null, null, BindingMode.OneWay);

	/// <summary>
	/// Gets or sets the icon displayed at the right of text.
	/// </summary>
	public string RightIcon
	{
		get => (string)GetValue(RightIconProperty);
		set => SetValue(RightIconProperty, value);
	}

	/// <summary>
	/// The backing store for the <see cref="TargetPageType"/> property.
	/// </summary>
	public static readonly BindableProperty TargetPageTypeProperty = BindableProperty<NavigationLinkMenuItem>.Create<Type>(x => x.TargetPageType, null, null, null, ValidateTargetPageType, null, BindingMode.OneWay);

	/// <summary>
	/// Gets or sets the type of the target page to navigate. Must be <see cref="Page"/> derived, a without parameter constructor defined.
	/// </summary>
	public Type TargetPageType
	{
		get => (Type)GetValue(TargetPageTypeProperty);
		set => SetValue(TargetPageTypeProperty, value);
	}

	/// <summary>
	/// The backing store for the <see cref="TargetViewType"/> property.
	/// </summary>
	public static readonly BindableProperty TargetViewTypeProperty = BindableProperty<NavigationLinkMenuItem>.Create<Type>(x => x.TargetViewType, null, null, null, ValidateTargetViewType, null, BindingMode.OneWay);

	/// <summary>
	/// Gets or sets the target view. The target view's must have a without parameters constructor.
	/// </summary>
	public Type TargetViewType
	{
		get => (Type)GetValue(TargetViewTypeProperty);
		set => SetValue(TargetViewTypeProperty, value);
	}

	/// <summary>
	/// The backing store for the <see cref="TextColor"/> property.
	/// </summary>
	public static readonly BindableProperty TextColorProperty = BindableProperty<NavigationLinkMenuItem>.Create<Color>(x => x.TextColor, StaticResource.PrimaryCharcoalColor, null, null, null, null, BindingMode.OneWay);

	/// <summary>
	/// Gets or sets the title text color.
	/// </summary>
	public Color TextColor
	{
		get => (Color)GetValue(TextColorProperty);
		set => SetValue(TextColorProperty, value);
	}

	/// <summary>
	/// The backing store for the <see cref="Text"/> property.
	/// </summary>
	public static readonly BindableProperty TextProperty = BindableProperty<NavigationLinkMenuItem>.Create<string>(x => x.Text, null, null, null, null, null, BindingMode.OneWay);

	/// <summary>
	/// Gets or sets the title text displayed.
	/// </summary>
	public string Text
	{
		get => (string)GetValue(TextProperty);
		set => SetValue(TextProperty, value);
	}

	/// <summary>
	/// The XAML button wires this handler by name, so renaming it breaks XAML compilation. The
	/// labels above the button are input-transparent, so every tap on the row arrives here.
	/// </summary>
	public void SendButton_Clicked(object sender, EventArgs e)
	{
		// The event is raised with this row as sender, not the inner button. Nothing happens when
		// there are no subscribers.
		Clicked?.Invoke(this, e);
	}

	/// <summary>
	/// Validates target page type is a Page derived.
	/// </summary>
	/// <param name="bindable">Bindable object container property.</param>
	/// <param name="value">Value to validate.</param>
	/// <returns>True if value is valid, otherwise false.</returns>
	protected static bool ValidateTargetPageType(BindableObject bindable, object value)
	{
		Type targetType = value as Type;

		// A null value, or a type not derived from Page, fails validation, so SetValue throws
		// instead of storing it.
		if (targetType != null && typeof(Page).IsAssignableFrom(targetType))
		{
			// GetConstructors returns only public instance constructors, so a private or internal
			// parameterless constructor does not count.
			if (targetType.GetConstructors().Any(x => !x.GetParameters().Any()))
			{
				return true;
			}
		}

		return false;
	}

	/// <summary>
	/// Validates target view type is a ContentView derived type.
	/// </summary>
	/// <param name="bindable">Bindable object container property.</param>
	/// <param name="value">Value to validate.</param>
	/// <returns>True if value is valid, otherwise false.</returns>
	protected static bool ValidateTargetViewType(BindableObject bindable, object value)
	{
		Type targetType = value as Type;

		// Only ContentView subclasses pass. A Page, any other View and null are rejected, and
		// SetValue throws for them.
		if (targetType != null && typeof(ContentView).IsAssignableFrom(targetType))
		{
			if (targetType.GetConstructors().Any(x => !x.GetParameters().Any()))
			{
				return true;
			}
		}

		return false;
	}
}
