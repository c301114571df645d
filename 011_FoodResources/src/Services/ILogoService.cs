/*
 * Declares read-only logo source strings, often in several forms of the same mark: colour variants
 * such as red, white and purple, ellipsis-framed variants, and French and English forms.
 * Implementations supply the strings, and choosing the colour or language is left to the calling
 * view.
 */
namespace Food.Resources.Services;
public interface ILogoService
{
    string Logo_Dortevik { get; }
    string Logo_Dortevik_Red { get; }
    string Logo_Valrolia { get; }
    string Logo_ValroliaWhite { get; }
    string Logo_ValroliaPlus { get; }
    /// <summary>
    /// There are three separate members here: French, English and an unsuffixed form. None is
    /// derived from another.
    /// </summary>
    string Logo_MyReward_Fr { get; }
    string Logo_MyReward_En { get; }
    string Logo_MyReward { get; }
    /// <summary>
    /// The red and white forms and the three ellipsis forms (red, white and negative) are
    /// independent members, so each needs its own value in an implementation.
    /// </summary>
    string Logo_M_Red { get; }
    string Logo_M_White { get; }
    string Logo_M_EllipsisRed { get; }
    string Logo_M_EllipsisWhite { get; }
    string Logo_M_EllipsisNegative { get; }
    string Logo_MyRewards_EllipsisGreen { get; }
    string Logo_MyRewards_EllipsisWhite { get; }
    string Logo_MyTastes { get; }
    string Logo_Rounded_M { get; }
    string Logo_Dortevik_Ellipsis_Purple { get; }
    string Logo_Dortevik_Dotted_Coupons { get; }
    string Logo_Dortevik_Rewards { get; }
    string Logo_Dortevik_Purple { get; }
    string Logo_Round_SyveLin { get; }
    string Logo_C_Red { get; }
    string Logo_C_Yellow { get; }
    string Logo_Round_FoodBasic { get; }
    string Logo_AlimentsPreparesAuQuebec { get; }
    string Logo_AlimentsDuQuebec { get; }
    string Logo_ProduitIciQuebec { get; }
    string Logo_ProduitIciCanada { get; }
    string Logo_LifeSmartMieuxEtre { get; }
    /// <summary>
    /// The French set has five members and the English set four, with no vertical English form and
    /// different suffix words (Horizontal_GreyBackground_Fr against GreyBackground_En). A language
    /// switch therefore cannot just swap _Fr for _En.
    /// </summary>
    string Logo_FreshToGo_Horizontal_GreyBackground_Fr { get; }
    string Logo_FreshToGo_HorizontalTagline_GreyBackground_Fr { get; }
    string Logo_FreshToGo_Vertical_Fr { get; }
    string Logo_FreshToGo_Horizontal_Fr { get; }
    string Logo_FreshToGo_HorizontalTagline_Fr { get; }
    string Logo_FreshToGo_GreyBackground_En { get; }
    string Logo_FreshToGo_HorizontalTagline_GreyBackground_En { get; }
    string Logo_FreshToGo_En { get; }
    string Logo_FreshToGo_HorizontalTagline_En { get; }
    string Logo_AirMiles { get; }
    string Logo_AirMilesCash { get; }
    string Logo_AirMilesDreamPlum { get; }
    string Logo_ValroliaThunderBucks { get; }
}
