/*
 * Exposes the user cache's primary card number, formatted for the AirMiles program, as a one-way
 * bindable property that this view's XAML layout can bind to.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Account;
using Food.Definitions.Enums;
using Food.Helpers;
using Food.Resources;
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Components.Account;

public partial class CardBarCode_AirMiles : CustomContentView
{
    /// <summary>
    /// The cache is looked up from DependencyService on every read rather than stored in a field.
    /// </summary>
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();
    public IUserCache UserCache => _userCache;

    private static readonly BindableProperty FormattedCardNumberProperty = BindableProperty.Create(nameof(FormattedCardNumber), typeof(string), typeof(CardBarCode_AirMiles), null, propertyChanged: null, coerceValue: null, defaultBindingMode: BindingMode.OneWay);
    public string FormattedCardNumber
    {
        get => (string)this.GetValue(FormattedCardNumberProperty);
        set => this.SetValue(FormattedCardNumberProperty, value);
    }

    public CardBarCode_AirMiles()
    {
        // Binds the property to this view's own UserCache path, so each PrimaryCardNumber value
        // passes through FormatCardNumber with the AirMiles program before it is shown.
        BindingHelper.SetBinding(this, FormattedCardNumberProperty, x => x.UserCache.PrimaryCardNumber, number => CardViewModel.FormatCardNumber(number, LoyaltyProgramEnum.AirMiles), mode: BindingMode.OneWay);

        InitializeComponent();
    }
}
