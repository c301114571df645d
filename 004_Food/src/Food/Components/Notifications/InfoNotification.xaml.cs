/*
 * Shows a notification frame that wraps a caller-supplied view and raises events when its close
 * button or body is tapped. Both click handlers run their work inside HandleExceptionAsync and
 * UseLockAsync, raise their own event, and then may call CloseAsync. CloseAsync blocks input,
 * animates the frame's opacity and height down to zero over 250 ms, hides the control and then
 * raises Closed with this instance.
 */
using Food.Application.Services;
using Food.Resources;
using Microsoft.Maui;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using System;
using System.Threading.Tasks;
using JalbeRa;
using JalbeRa.Controls;
using JalbeRa.Controls.Extensions;
using JalbeRa.Definitions.Services;
using static JalbeRa.Controls.Extensions.ElementExtensions;

namespace Food.Components.Notifications;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class InfoNotification
{
	/// <summary>
	/// The view shown inside the notification; it has no default, so it starts null until set or
	/// bound.
	/// </summary>
	public static readonly BindableProperty InnerContentProperty = BindableProperty.Create(nameof(InnerContent),
	typeof(View),
	typeof(InfoNotification),
	defaultBindingMode: BindingMode.OneWay);

	public View InnerContent
	{
		get => (View)GetValue(InnerContentProperty);
		set => SetValue(InnerContentProperty, value);
	}

	public static readonly BindableProperty IsDismissableProperty = BindableProperty.Create(nameof(IsDismissable),
		typeof(bool),
		typeof(InfoNotification),
		defaultValue: true,
		defaultBindingMode: BindingMode.OneWay);

	public bool IsDismissable
	{
		get => (bool)GetValue(IsDismissableProperty);
		set => SetValue(IsDismissableProperty, value);
	}

	/// <summary>
	/// Read by NotificationButton_Clicked; with the default true, a tap closes the notification
	/// after NotificationTapped fires.
	/// </summary>
	public static readonly BindableProperty TapDismissesNotificationProperty = BindableProperty.Create(nameof(TapDismissesNotification),
		typeof(bool),
		typeof(InfoNotification),
		defaultValue: true,
		defaultBindingMode: BindingMode.OneWay);

	public bool TapDismissesNotification
	{
		get => (bool)GetValue(TapDismissesNotificationProperty);
		set => SetValue(TapDismissesNotificationProperty, value);
	}

	public static readonly BindableProperty BorderCornerRadiusProperty = BindableProperty.Create(nameof(BorderCornerRadius),
		typeof(int),
		typeof(InfoNotification),
		defaultValue: 0,
		defaultBindingMode: BindingMode.OneWay);

	public int BorderCornerRadius
	{
		get => (int)GetValue(BorderCornerRadiusProperty);
		set => SetValue(BorderCornerRadiusProperty, value);
	}

	/// <summary>
	/// Resolved from DependencyService on every access rather than stored.
	/// </summary>
	private static IAppContext _appContext => DependencyService.Get<IAppContext>();

	/// <summary>
	/// Raised only after the close animation finishes and the control is hidden, passing this
	/// instance.
	/// </summary>
	public event Handler<InfoNotification> Closed;

	public event Handler ClosedClicked;

	public event Handler NotificationTapped;

	public InfoNotification()
	{
		this.InitializeComponent();

		// The constructor overwrites the 0 default, so the valrolia variant always starts with 8
		// corner radius and the others with square corners.
		this.BorderCornerRadius = _appContext.IsValroliaApp ? 8 : 0;
	}

	public async Task CloseAsync()
	{

		// Makes the control ignore input for the rest of the close, including the animation.
		this.InputTransparent = true;

		// Read once before animating because HeightRequest shrinks each frame: with height 120, at
		// i = 0.5 opacity is 0.5 and height 60, and at i = 1 both are 0.
		var frameHeight = Frame.Height;

		await Frame.AnimateAsync("CloseButton_Clicked", i =>
		{
			Frame.Opacity = 1 - i;
			Frame.HeightRequest = (1 - i) * frameHeight;
		}, length: 250);

		this.IsVisible = false;

		Closed?.Invoke(this);

	}

	private async void CloseButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				// ClosedClicked fires before the animation starts, unlike Closed, which fires
				// after it ends.
				ClosedClicked?.Invoke();
				await CloseAsync();
			});
		});
	}

	private async void NotificationButton_Clicked(object sender, EventArgs e)
	{
		await HandleExceptionAsync(async () =>
		{
			await UseLockAsync(async () =>
			{
				NotificationTapped?.Invoke();

				// When false, a tap only raises NotificationTapped and the notification stays
				// visible.
				if (TapDismissesNotification)
				{
					await CloseAsync();
				}
			});
		});
	}

}
