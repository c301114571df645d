/*
 * Code-behind for a view whose FormattedCardNumber tracks the user cache's primary card number.
 * The number is formatted under SansDortevik rules; otherwise the view matches the Dortevik
 * fullscreen view, with a one-way binding set in the constructor before InitializeComponent runs.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Account;
using Food.Definitions.Enums;
using JalbeRa.Controls;
using JalbeRa.Helpers;

namespace Food.Components.Account;

public partial class FullscreenCardBarCode_SansDortevik : CustomContentView
{
    #region DependencyService

    /// <summary>
    /// Expression-bodied, so DependencyService is asked for IUserCache on every access, not once.
    /// </summary>
    private static IUserCache _userCache => DependencyService.Get<IUserCache>();

    #endregion

    #region UserCache

    /// <summary>
    /// Exposes the static lookup as an instance member, so the binding expression in the
    /// constructor can reach PrimaryCardNumber from this view.
    /// </summary>
    public IUserCache UserCache
    {
        get => _userCache;
    }

    #endregion

    #region FormattedCardNumber

    public string FormattedCardNumber
    {
        get => (string)GetValue(FormattedCardNumberProperty);
        set => SetValue(FormattedCardNumberProperty, value);
    }
    /// <summary>
    /// A private field, so only this class binds it, while the public wrapper still allows reads
    /// and sets.
    /// </summary>
    private static readonly BindableProperty FormattedCardNumberProperty = BindableProperty<FullscreenCardBarCode_SansDortevik>.Create<string?>(d => d.FormattedCardNumber, null, null, null, null, null, BindingMode.OneWay);

    #endregion

    #region .ctor

    public FullscreenCardBarCode_SansDortevik()
        : base()
    {
        // The binding is set before InitializeComponent; the number is formatted with SansDortevik
        // rules, not Dortevik, and updates as PrimaryCardNumber changes.
        BindingHelper
            .SetBinding(this, FormattedCardNumberProperty,
                (FullscreenCardBarCode_SansDortevik x) => x.UserCache.PrimaryCardNumber,
                x => CardViewModel.FormatCardNumber(x, LoyaltyProgramEnum.SansDortevik),
                BindingMode.OneWay);

        InitializeComponent();
    }

    #endregion
}
