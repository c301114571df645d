/*
 * Declares a contract of read-only string properties, one per named icon glyph, so callers can ask
 * for an icon by member name while each implementing class supplies the actual string.
 * Implementers must provide every abstract getter. The last three members are default interface
 * members that return another glyph, so they need no implementation and follow any change to the
 * glyph they point at. Nothing here holds state or needs an order of calls; the interface is only
 * a lookup whose values come from whichever class implements it.
 */
using System.Diagnostics.CodeAnalysis;

namespace Food.Resources.Fonts;
/// <summary>
/// Names such as Glyph_IconCheckLong and Glyph_IconLongArrowLeft contain the word Long, which
/// CA1720 flags as a type name; the suppression covers the whole interface.
/// </summary>
[SuppressMessage("Naming", "CA1720:Identifier contains type name", Justification = "More readable")]
public interface ICustomIcons
{
    string Glyph_Icon24Hours { get; }
    string Glyph_IconAccount { get; }
    string Glyph_IconAisles { get; }
    string Glyph_IconAppStoreIos { get; }
    string Glyph_IconArrowBottom { get; }
    string Glyph_IconArrowLeft { get; }
    string Glyph_IconArrowRight { get; }
    string Glyph_IconArrowTop { get; }
    string Glyph_IconBag { get; }
    string Glyph_IconBarcode { get; }
    string Glyph_IconCamera { get; }
    string Glyph_IconCard { get; }
    string Glyph_IconCardLogo { get; }
    string Glyph_IconCart { get; }
    string Glyph_IconCartCheck { get; }
    string Glyph_IconCartPlus { get; }
    string Glyph_IconCheck { get; }
    string Glyph_IconCheckLong { get; }
    string Glyph_IconClose { get; }
    string Glyph_IconCookingTime { get; }
    string Glyph_IconCouponAdd { get; }
    string Glyph_IconCouponRemove { get; }
    string Glyph_IconDelete { get; }
    string Glyph_IconEarth { get; }
    string Glyph_IconError { get; }
    string Glyph_IcojalbeRa { get; }
    string Glyph_IconExport { get; }
    string Glyph_IconFacebook { get; }
    string Glyph_IconFaq { get; }
    string Glyph_IconFavorite { get; }
    string Glyph_IconFavoriteCheck { get; }
    string Glyph_IconFavoriteRed { get; }
    string Glyph_IconFilters { get; }
    string Glyph_IconFingerprint { get; }
    string Glyph_IconFlyer { get; }
    string Glyph_IconGeoloc { get; }
    string Glyph_IconGooglePlay { get; }
    string Glyph_IconHandicap { get; }
    string Glyph_IconHelpCenter { get; }
    string Glyph_IconHiring { get; }
    string Glyph_IconHome { get; }
    string Glyph_IconInfo { get; }
    string Glyph_IconInstagram { get; }
    string Glyph_IconItinerary { get; }
    string Glyph_IconLongArrowLeft { get; }
    string Glyph_IconLongArrowRight { get; }
    string Glyph_IconMenu { get; }
    string Glyph_IconMinus { get; }
    string Glyph_IconMyFavoriteStore { get; }
    string Glyph_IconNotificationDelivery { get; }
    string Glyph_IconNotificationGrocery { get; }
    string Glyph_IconOffers { get; }
    string Glyph_IconParking { get; }
    string Glyph_IconPhone { get; }
    string Glyph_IconPhoneCode { get; }
    string Glyph_IconPin { get; }
    string Glyph_IconPlus { get; }
    string Glyph_IconQuickShop { get; }
    string Glyph_IconRecent { get; }
    string Glyph_IconHelpCenterOutline { get; }
    string Glyph_IconSearch { get; }
    string Glyph_IconServings { get; }
    string Glyph_IconSettings { get; }
    string Glyph_IconShare { get; }
    string Glyph_IconTime { get; }
    string Glyph_IconYoutube { get; }

    /// <summary>
    /// This is a default interface member, so it returns whatever the implementer gives for
    /// Glyph_IconArrowRight unless the implementing class declares its own Glyph_IconExternalLink.
    /// It is reachable only through an ICustomIcons reference, not through the implementing class's
    /// own type.
    /// </summary>
    public string Glyph_IconExternalLink => Glyph_IconArrowRight;
    public string Glyph_IconLineHeight => Glyph_IconMenu;
    /// <summary>
    /// The same aliasing applies here: a calendar request yields the Glyph_IconCouponRemove string,
    /// and the line-height member above yields Glyph_IconMenu.
    /// </summary>
    public string Glyph_IconCalendar => Glyph_IconCouponRemove;
}
