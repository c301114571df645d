/*
 * Declares the bindable properties behind the AirMiles card view: a step value whose changes
 * trigger a callback, an opt-in web view slot, and a per-instance view model.
 */
using Food.Application.Enums;
using Food.Application.ViewModels.Account.ManageCard;
using Food.Views.WebViews;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Layouts;
using JalbeRa.Controls;
using JalbeRa.Validation;
using System.Collections.Immutable;
using System.Text.RegularExpressions;
using Food.Application.ViewModels.Account;
using Food.Definitions.Enums;

namespace Food.Views.AccountViews;

public partial class AddCardView_AirMiles : CustomContentView
{
	/// <summary>
	/// Accepts three digit groups of 4, 3 or 4, and 4 digits, each optionally separated by one
	/// whitespace character. For example, "1234 567 8901" yields groups 1234, 567 and 8901, and
	/// "123456789012" also matches.
	/// </summary>
	private static readonly Regex CardFormatRegex = new Regex("^([0-9]{4})\\s{0,1}([0-9]{3,4})\\s{0,1}([0-9]{4})$", RegexOptions.Compiled);

	/// <summary>
	/// Defaults to the enum's zero value; each change runs OnStepChanged.
	/// </summary>
	public static readonly BindableProperty StepProperty = BindableProperty<AddCardView_AirMiles>.Create<AddAirMilesCardStepEnum>(x => x.Step, default(AddAirMilesCardStepEnum), OnStepChanged, null, null, null, BindingMode.OneWay);

	/// <summary>
	/// Private and one-way, starting as null with no change callback.
	/// </summary>
	private static readonly BindableProperty OptinWebViewProperty = BindableProperty<AddCardView_AirMiles>.Create<WebViewView>(x => x.OptinWebView, (WebViewView)null, null, null, null, null, BindingMode.OneWay);

	/// <summary>
	/// CreateViewModel supplies the default, so each instance gets its own view model from that factory.
	/// </summary>
	private static readonly BindableProperty VmProperty = BindableProperty<AddCardView_AirMiles>.Create<AddCardViewModel_AirMiles>(x => x.Vm, CreateViewModel, null, null, null, null, BindingMode.OneWay);

}
