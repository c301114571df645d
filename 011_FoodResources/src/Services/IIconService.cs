/*
 * Declares read-only icon source strings that a view selects by property name, while each
 * implementation decides the actual values. Five entries (Offers, Flyer, Aisles, QuickShop and
 * Account) come as a plain and a _Selected pair, so code that switches between the two states
 * needs both members of its pair.
 */
namespace Food.Resources.Services;
public interface IIconService
{
    string Icon_Sugar_Time { get; }
    string Icon_Error_ExclamationPoint { get; }
    string Icon_Error_NoConnection { get; }
    string Icon_Rounded_Exclamation_Bag { get; }
    string Icon_Success_Check { get; }
    string Icon_NoPicture { get; }
    string Icon_Card { get; }
    string Icon_VerticalCoupon { get; }
    string Icon_Alarm { get; }
    string Icon_Check { get; }
    string Icon_Plus { get; }
    string Icon_Tag_Stars { get; }
    string Icon_Dotted_Coupon { get; }
    string Icon_Arrow_Down { get; }
    string Icon_Contact_Book { get; }
    string Icon_ProductFinder { get; }
    /// <summary>
    /// The closed and open forms are separate members, and choosing between them is left to the
    /// caller.
    /// </summary>
    string Icon_Store_Closed { get; }
    string Icon_Store_Open { get; }
    string Icon_FaceId { get; }
    string Icon_ReversePhone { get; }
    string Icon_Maintenance { get; }
    string Icon_Offers { get; }
    string Icon_Offers_Selected { get; }
    string Icon_Flyer { get; }
    string Icon_Flyer_Selected { get; }
    string Icon_Aisles { get; }
    string Icon_Aisles_Selected { get; }
    string Icon_QuickShop { get; }
    string Icon_QuickShop_Selected { get; }
    string Icon_Account { get; }
    string Icon_Account_Selected { get; }
}
