/*
 * Holds the text, icon and layout values that a delivery notification banner binds to, and builds
 * the banner's first line from the chosen service. Each setter compares before assigning, so
 * setting an equal value raises no change notice. GetFirstLine reads no instance state, so the
 * caller must assign its result to FirstLine to show it.
 */
using System;
using Food.Resources;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.Header;

public class DeliveryNotificationViewModel : BaseViewModel
{
	public DeliveryNotificationViewModel() { }

	#region Properties
	private bool _isUserLoggedIn;
	private bool _isClosable;
	private int _borderCornersRadius;
	private string _iconGlyph = string.Empty;
	private string _firstLine = string.Empty;
	private string _secondLine = string.Empty;
	private string _thirdLine = string.Empty;
	private string _trackingMessage = string.Empty;
	private string _storePickUpUri = string.Empty;

	public string IconGlyph { get => _iconGlyph; set { if (_iconGlyph != value) { _iconGlyph = value; RaisePropertyChanged(nameof(IconGlyph)); } } }
	public string FirstLine { get => _firstLine; set { if (_firstLine != value) { _firstLine = value; RaisePropertyChanged(nameof(FirstLine)); } } }
	public string SecondLine { get => _secondLine; set { if (_secondLine != value) { _secondLine = value; RaisePropertyChanged(nameof(SecondLine)); } } }
	public string ThirdLine { get => _thirdLine; set { if (_thirdLine != value) { _thirdLine = value; RaisePropertyChanged(nameof(ThirdLine)); } } }
	public string TrackingMessage { get => _trackingMessage; set { if (_trackingMessage != value) { _trackingMessage = value; RaisePropertyChanged(nameof(TrackingMessage)); } } }
	public bool IsUserLoggedIn { get => _isUserLoggedIn; set { if (_isUserLoggedIn != value) { _isUserLoggedIn = value; RaisePropertyChanged(nameof(IsUserLoggedIn)); } } }
	public string StorePickUpUri { get => _storePickUpUri; set { if (_storePickUpUri != value) { _storePickUpUri = value; RaisePropertyChanged(nameof(StorePickUpUri)); } } }
	public bool IsClosable { get => _isClosable; set { if (_isClosable != value) { _isClosable = value; RaisePropertyChanged(nameof(IsClosable)); } } }
	public int BorderCornersRadius { get => _borderCornersRadius; set { if (_borderCornersRadius != value) { _borderCornersRadius = value; RaisePropertyChanged(nameof(BorderCornersRadius)); } } }
	#endregion

	/// <summary>
	/// Pickup and delivery both fall back to the choose-service text when postalCode is null or
	/// empty; otherwise pickup fills {StoreName} and delivery fills {PostalCode}. Example: isPickup
	/// false with postalCode "H2X" gives the delivery template with "H2X" in place of {PostalCode}.
	/// A pickup with an empty postal code gets the choose-service text even when storeName is set.
	/// </summary>
	public string GetFirstLine(bool isPickup, string postalCode, string storeName)
	{
		var isPostalCode = !string.IsNullOrEmpty(postalCode);

		if (isPickup)
		{
			if (!isPostalCode)
			{
				return OffersTextResource.DeliveryServiceNotification_ChooseService;
			}

			return OffersTextResource.DeliveryServiceNotification_PickupAtChooseSchedule.Replace("{StoreName}", storeName);
		}

		if (!isPostalCode)
		{
			return OffersTextResource.DeliveryServiceNotification_ChooseService;
		}

		return OffersTextResource.DeliveryServiceNotification_DeliveryToPostalCode_ChooseSchedule.Replace("{PostalCode}", postalCode);
	}
}
