/*
 * Code-behind for a content view that holds a bindable Card view model and a public constant
 * naming Code128 as its barcode format.
 */
using Food.Application.ViewModels.Account;
using JalbeRa.Controls;
using ZXing.Net.Maui;

namespace Food.Components.Account;

public partial class CardBarCode_Dortevik : CustomContentView
{
    public const BarcodeFormat BarCodeFormat = BarcodeFormat.Code128;

    #region Card

    public CardViewModel Card
    {
        get => (CardViewModel)GetValue(CardProperty);
        set => SetValue(CardProperty, value);
    }
    /// <summary>
    /// The default is null and the binding is one-way, so the view only reads the card from its
    /// source, and the getter's cast yields null until a card is bound.
    /// </summary>
    public static readonly BindableProperty CardProperty = BindableProperty<CardBarCode_Dortevik>.Create<CardViewModel?>(d => d.Card, null, null, null, null, null, BindingMode.OneWay);

    #endregion

    #region .ctor

    public CardBarCode_Dortevik()
        : base()
    {
        InitializeComponent();
    }

    #endregion
}
