/*
 * Code-behind for a content view that holds a bindable Card view model and a Code128 format
 * constant, like the Dortevik card view, plus a ShowCardNumber flag that its markup can bind to.
 */
using Food.Application.ViewModels.Account;
using JalbeRa.Controls;
using ZXing.Net.Maui;

namespace Food.Components.Account;

public partial class CardBarCode_SansDortevik : CustomContentView
{
    public const BarcodeFormat BarCodeFormat = BarcodeFormat.Code128;

    #region Card

    public CardViewModel Card
    {
        get => (CardViewModel)GetValue(CardProperty);
        set => SetValue(CardProperty, value);
    }
    /// <summary>
    /// One-way with a null default, so the getter returns null until a source supplies a card.
    /// </summary>
    public static readonly BindableProperty CardProperty = BindableProperty<CardBarCode_SansDortevik>.Create<CardViewModel?>(d => d.Card, null, null, null, null, null, BindingMode.OneWay);

    #endregion

    #region ShowCardNumber

    public bool ShowCardNumber
    {
        get => (bool)GetValue(ShowCardNumberProperty);
        set => SetValue(ShowCardNumberProperty, value);
    }
    /// <summary>
    /// Defaults to true, so the number shows unless a consumer sets or binds false; being one-way,
    /// changes made inside the view are not pushed back to the source.
    /// </summary>
    public static readonly BindableProperty ShowCardNumberProperty = BindableProperty<CardBarCode_SansDortevik>.Create<bool>(d => d.ShowCardNumber, true, null, null, null, null, BindingMode.OneWay);

    #endregion

    #region .ctor

    public CardBarCode_SansDortevik()
        : base()
    {
        InitializeComponent();
    }

    #endregion
}
