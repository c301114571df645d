/*
 * Declares read-only tag image source strings, mainly wine and beer taste tags in French and
 * English pairs. There are nine wine and seven beer profiles, each listed French first and then
 * English, so adding a profile means adding both language members.
 */
namespace Food.Resources.Services;
public interface ITagService
{
    string Tag_Save { get; }
    string Tag_Promo { get; }
    string Tag { get; }
    /// <summary>
    /// Only a French form of this tag is declared, with no English counterpart.
    /// </summary>
    string TagYourPoints_Fr { get; }
    string Tag_AddCoupon { get; }
    string Tag_FilledCoupon { get; }
    /// <summary>
    /// Each profile is two members, _Fr and _En. The caller picks the language form; it is not
    /// derived here.
    /// </summary>
    string Tag_Wine_FruityAndLight_Fr { get; }
    string Tag_Wine_FruityAndLight_En { get; }
    string Tag_Wine_FruityAndVibrant_Fr { get; }
    string Tag_Wine_FruityAndVibrant_En { get; }
    string Tag_Wine_FruityAndSweet_Fr { get; }
    string Tag_Wine_FruityAndSweet_En { get; }
    string Tag_Wine_DelicateAndLight_Fr { get; }
    string Tag_Wine_DelicateAndLight_En { get; }
    string Tag_Wine_FruityAndExtraSweet_Fr { get; }
    string Tag_Wine_FruityAndExtraSweet_En { get; }
    string Tag_Wine_AromaticAndSupple_Fr { get; }
    string Tag_Wine_AromaticAndSupple_En { get; }
    string Tag_Wine_FruityAndMediumBodied_Fr { get; }
    string Tag_Wine_FruityAndMediumBodied_En { get; }
    string Tag_Wine_AromaticAndMellow_Fr { get; }
    string Tag_Wine_AromaticAndMellow_En { get; }
    string Tag_Wine_AromaticAndRobust_Fr { get; }
    string Tag_Wine_AromaticAndRobust_En { get; }
    string Tag_Beer_FlavouredAndRefreshing_Fr { get; }
    string Tag_Beer_FlavouredAndRefreshing_En { get; }
    string Tag_Beer_RobustAndMalted_Fr { get; }
    string Tag_Beer_RobustAndMalted_En { get; }
    string Tag_Beer_LighterAndRefreshing_Fr { get; }
    string Tag_Beer_LighterAndRefreshing_En { get; }
    string Tag_Beer_BoldAndFullFlavoured_Fr { get; }
    string Tag_Beer_BoldAndFullFlavoured_En { get; }
    string Tag_Beer_CrispAndHoppy_Fr { get; }
    string Tag_Beer_CrispAndHoppy_En { get; }
    string Tag_Beer_BrightAndBalanced_Fr { get; }
    string Tag_Beer_BrightAndBalanced_En { get; }
    string Tag_Beer_FruityAndSmooth_Fr { get; }
    string Tag_Beer_FruityAndSmooth_En { get; }
    /// <summary>
    /// The map pin tag stands apart from the taste tags and has no language form.
    /// </summary>
    string Tag_MapPin { get; }
}
