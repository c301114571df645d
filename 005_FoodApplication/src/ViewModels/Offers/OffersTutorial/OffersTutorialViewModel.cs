/*
 * Exposes the tutorial cards and flags for the offers tutorial screen, plus read-only bindables
 * computed from those flags. The IsMember and IsAuthenticated setters also raise notices for the
 * values derived from them, CardAisleFrameBackgroundColor and HasBiometryTutorial. The four
 * OffersTutorialModel properties are plain slots that the caller fills.
 */
using Food.Definitions.Models.Tutorials;
using Food.Resources;
using Microsoft.Maui.Graphics;
using JalbeRa.Helpers;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Offers.OffersTutorial;

public class OffersTutorialViewModel : BaseViewModel
{
	public OffersTutorialViewModel() { }

	#region Bindables
	/// <summary>
	/// Recomputed on each read: red for a member, the dark disabled colour otherwise.
	/// </summary>
	public Color CardAisleFrameBackgroundColor { get => IsMember ? StaticResource.PrimaryRedColor : StaticResource.DisabledDarkColor; }
	/// <summary>
	/// Mirrors IsAuthenticated; its notice comes from the IsAuthenticated setter.
	/// </summary>
	public bool HasBiometryTutorial { get => IsAuthenticated; }
	/// <summary>
	/// CardTopMargin is not raised when IsSyveLin, IsBranoZo or EcommEnable change, so these flags
	/// must be set before the view binds.
	/// </summary>
	public double CardTopMargin { get => GetCardTopMargin(); }
	#endregion

	#region Properties
	private bool _isMember;
	public bool IsMember { get => _isMember; set { if (_isMember != value) { _isMember = value; RaisePropertyChanged(nameof(IsMember)); RaisePropertyChanged(nameof(CardAisleFrameBackgroundColor)); } } }

	private bool _ecommEnable;
	public bool EcommEnable { get => _ecommEnable; set { if (_ecommEnable != value) { _ecommEnable = value; RaisePropertyChanged(nameof(EcommEnable)); } } }

	private bool _isAuthenticated;
	public bool IsAuthenticated { get => _isAuthenticated; set { if (_isAuthenticated != value) { _isAuthenticated = value; RaisePropertyChanged(nameof(IsAuthenticated)); RaisePropertyChanged(nameof(HasBiometryTutorial)); } } }

	private bool _isSyveLin;
	public bool IsSyveLin { get => _isSyveLin; set { if (_isSyveLin != value) { _isSyveLin = value; RaisePropertyChanged(nameof(IsSyveLin)); } } }

	private bool _isBranoZo;
	public bool IsBranoZo { get => _isBranoZo; set { if (_isBranoZo != value) { _isBranoZo = value; RaisePropertyChanged(nameof(IsBranoZo)); } } }

	private bool _isValrolia;
	/// <summary>
	/// No computed property in this class reads IsValrolia, so changing it affects only its own
	/// bindings.
	/// </summary>
	public bool IsValrolia { get => _isValrolia; set { if (_isValrolia != value) { _isValrolia = value; RaisePropertyChanged(nameof(IsValrolia)); } } }

	private OffersTutorialModel _cartTutorial;
	public OffersTutorialModel CartTutorial { get => _cartTutorial; set { if (_cartTutorial != value) { _cartTutorial = value; RaisePropertyChanged(nameof(CartTutorial)); } } }

	private OffersTutorialModel _quickShopTutorial;
	public OffersTutorialModel QuickShopTutorial { get => _quickShopTutorial; set { if (_quickShopTutorial != value) { _quickShopTutorial = value; RaisePropertyChanged(nameof(QuickShopTutorial)); } } }

	private OffersTutorialModel _cardTutorial;
	public OffersTutorialModel CardTutorial { get => _cardTutorial; set { if (_cardTutorial != value) { _cardTutorial = value; RaisePropertyChanged(nameof(CardTutorial)); } } }

	private OffersTutorialModel _biometryTutorial;
	public OffersTutorialModel BiometryTutorial { get => _biometryTutorial; set { if (_biometryTutorial != value) { _biometryTutorial = value; RaisePropertyChanged(nameof(BiometryTutorial)); } } }
	#endregion

	/// <summary>
	/// Checks run in order, so IsSyveLin wins over IsBranoZo. Example: IsBranoZo with EcommEnable
	/// gives 254, without it 208, and neither flag gives 278.
	/// </summary>
	private double GetCardTopMargin()
	{
		if (IsSyveLin) return 238;

		if (IsBranoZo && EcommEnable) return 254;

		// With IsSyveLin false and IsBranoZo true, exactly one of this check and the previous one
		// matches, so 278 is reached only when both IsSyveLin and IsBranoZo are false.
		if (IsBranoZo && !EcommEnable) return 208;

		return 278;
	}
}
