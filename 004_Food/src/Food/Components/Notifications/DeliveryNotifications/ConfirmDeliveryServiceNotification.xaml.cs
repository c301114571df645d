/*
 * A delivery info notification that can be dismissed binds its dismissable state to the view
 * model's IsClosable flag. It records tracking events when it first appears, when it is tapped and
 * when the close button is clicked. A tap is tracked first and then passed to the view model's
 * optional async callback.
 */
using Food.Application.ViewModels.DeliveryNotifications;
using Food.Definitions.Models.Tracking;
using JalbeRa.Definitions.Extensions;

namespace Food.Components.Notifications.DeliveryNotifications;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class ConfirmDeliveryServiceNotification : InfoNotification
{
	#region Constructor

	public ConfirmDeliveryServiceNotification()
	{
		// The binding is one-way, so IsDismissable follows ViewModel.IsClosable and never writes
		// back.
		this.SetBinding(IsDismissableProperty, static (ConfirmDeliveryServiceNotification x) => x.ViewModel.IsClosable, BindingMode.OneWay);

		InitializeComponent();
	}

	public ConfirmDeliveryServiceNotification(DeliveryNotificationViewModel notificationViewModel) : this() => ViewModel = notificationViewModel;

	#endregion

	#region Lifecycle

	protected override Task OnCustomAppearing()
	{
		HandleException(() =>
		{
			// Display is tracked once per instance, and nothing is tracked when the tracking
			// service is null.
			if (_firstTimeForInstance)
				_trackingService?.Track(new ActionTrackingModel(GetType(), "contextual_message_displayed", "message", ViewModel.TrackingMessage));
		});

		return base.OnCustomAppearing();
	}

	#endregion

	#region Properties

	/// <summary>
	/// The default value factory gives each instance its own view model, so ViewModel is non-null
	/// before one is assigned.
	/// </summary>
	public static readonly BindableProperty ViewModelProperty = BindableProperty<ConfirmDeliveryServiceNotification>.Create(cdsn => cdsn.ViewModel, static _ => new DeliveryNotificationViewModel(null, null, null, null, true, null, null), null, null, null, null, BindingMode.OneWay);

	public DeliveryNotificationViewModel ViewModel
	{
		get => (DeliveryNotificationViewModel)GetValue(ViewModelProperty);
		set => SetValue(ViewModelProperty, value);
	}

	#endregion

	#region Actions

	async void OnNotificationTapped()
	{
		await HandleExceptionAsync(async () =>
		{
			_trackingService?.Track(new ActionTrackingModel(GetType(), "contextual_message_clicked", "message", ViewModel.TrackingMessage));

			// With no tap callback, a completed task is awaited, so a tap only tracks.
			await (ViewModel.OnNotificationTapped?.InvokeAsync() ?? Task.CompletedTask);
		});
	}

	void CloseButton_Clicked()
	{
		// This handler only records the close event.
		HandleException(() =>
		{
			_trackingService?.Track(new ActionTrackingModel(GetType(), "contextual_message_closed", "message", ViewModel.TrackingMessage));
		});
	}

	#endregion
}
