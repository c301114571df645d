/*
 * A tappable content view that shows caller-supplied content, an optional badge and text, with
 * background and border colors that default to shared white and stroke resources. A tap runs
 * inside HandleExceptionAsync and then UseLockAsync, calls the overridable HandleClickAsync hook,
 * and only after it completes raises Clicked with this button as the argument.
 */
using JalbeRa.Definitions.Services;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa;
using Food.Views.OffersViews;
using JalbeRa.Controls;

namespace Food.Views.OffersViews;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class AisleButton : CustomContentView
{
	/// <summary>
	/// The skeleton placeholder is a 72 by 72 square.
	/// </summary>
	public const double SkeletonWidthRequest = 3 * 24;
	public const double SkeletonHeightRequest = 3 * 24;
	/// <summary>
	/// Integer arithmetic gives 24 * 3 / 2 = 36, half the 72 width, so the placeholder's corners
	/// round into a circle.
	/// </summary>
	public const int SkeletonCornerRadius = 1 * 24 * 3 / 2;

	/// <summary>
	/// A new Thickness is built on each read, with 4 on the left and right and 52 below.
	/// </summary>
	public static Thickness SkeletonMargin => new(1 * 4, 0, 1 * 4, 2 * 26); // 52 == 2 * 26

	public AisleButton()
	{
		InitializeComponent();
	}


	public event Handler<AisleButton>? Clicked;


	public static readonly BindableProperty FrameBackgroundColorProperty = BindableProperty.Create(
		nameof(FrameBackgroundColor),
		typeof(Color),
		typeof(AisleButton),
		defaultValueCreator: static (input) => Food.Resources.StaticResource.WhiteColor,
		defaultBindingMode: BindingMode.OneWay
	);

	public Color FrameBackgroundColor
	{
		get => (Color)GetValue(FrameBackgroundColorProperty);
		set => SetValue(FrameBackgroundColorProperty, value);
	}

	public static readonly BindableProperty FrameBorderColorProperty = BindableProperty.Create(
		nameof(FrameBorderColor),
		typeof(Color),
		typeof(AisleButton),
		defaultValueCreator: static (input) => Food.Resources.StaticResource.StrokeColor,
		defaultBindingMode: BindingMode.OneWay
	);

	public Color FrameBorderColor
	{
		get => (Color)GetValue(FrameBorderColorProperty);
		set => SetValue(FrameBorderColorProperty, value);
	}


	public static readonly BindableProperty ButtonContentProperty = BindableProperty.Create(
		nameof(ButtonContent),
		typeof(View),
		typeof(AisleButton),
		defaultValueCreator: null!,
		defaultBindingMode: BindingMode.OneWay
	);

	public View ButtonContent
	{
		get => (View)GetValue(ButtonContentProperty);
		set => SetValue(ButtonContentProperty, value);
	}

	public static readonly BindableProperty BadgeProperty = BindableProperty.Create(
		nameof(Badge),
		typeof(View),
		typeof(AisleButton),
		defaultValueCreator: null!,
		defaultBindingMode: BindingMode.OneWay
	);

	public View Badge
	{
		get => (View)GetValue(BadgeProperty);
		set => SetValue(BadgeProperty, value);
	}


	public static readonly BindableProperty TextProperty = BindableProperty.Create(
		nameof(Text),
		typeof(string),
		typeof(AisleButton),
		defaultValue: default!,
		defaultBindingMode: BindingMode.OneWay
	);

	public string Text
	{
		get => (string)GetValue(TextProperty);
		set => SetValue(TextProperty, value);
	}


	/// <summary>
	/// Clicked is raised after HandleClickAsync, inside the same lock and exception wrapper, so if
	/// the hook throws, Clicked is not raised for that tap.
	/// </summary>
	private async void Button_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				await HandleClickAsync();
				Clicked?.Invoke(this);
			});
		});
	}

	/// <summary>
	/// The default does nothing, so the button only raises Clicked unless a derived class overrides
	/// this to do work first.
	/// </summary>
	protected virtual Task HandleClickAsync()
	{
		return Task.CompletedTask;
	}
}
