/*
 * Maps each tag or badge property of the shared tag service to a fixed resource name for Valrolia.
 * Wine and beer flavour badges come in French and English pairs, and the caller chooses which
 * property to read, since nothing here inspects the current culture. All values are constants, so
 * the service holds no state and any instance returns the same strings.
 */
using Food.Resources.Services;

namespace Food.Resources.Valrolia.Services.Implementations;

/// <summary>
/// Valrolia implementation of ITagService. Each property returns an image resource key, so a changed
/// string must still match a bundled image name or the badge will not load.
/// </summary>
public class TagService : ITagService
{
    /// <summary>
    /// These two return empty strings, unlike every other member, each of which returns a named
    /// key.
    /// </summary>
    public string Tag_Save => string.Empty;

    public string Tag_Promo => string.Empty;
    
    public string Tag => "tag";

    /// <summary>
    /// Only the French points tag is defined in this class, and it has no English counterpart
    /// property.
    /// </summary>
    public string TagYourPoints_Fr => "tag_vos_points";

    public string Tag_AddCoupon => "tag_coupon_add";
    
    public string Tag_FilledCoupon => "tag_coupon_filled";

    /// <summary>
    /// Key suffixes are not uniform. Some French keys end in _fr and some do not, and the English
    /// keys mostly spell out the English name. Each key must therefore be matched to its image one
    /// by one rather than built from a pattern.
    /// </summary>
    public string Tag_Wine_FruityAndLight_Fr => "tag_fruite_et_leger_fr";

    public string Tag_Wine_FruityAndLight_En => "tag_pastille_fruite_et_leger_en";

    public string Tag_Wine_FruityAndVibrant_Fr => "tag_fruite_et_vif_fr";

    public string Tag_Wine_FruityAndVibrant_En => "tag_fruity_and_vibrant";

    public string Tag_Wine_FruityAndSweet_Fr => "tag_fruite_et_doux";

    public string Tag_Wine_FruityAndSweet_En => "tag_fruity_and_sweet";

    public string Tag_Wine_DelicateAndLight_Fr => "tag_delicat_et_leger";

    public string Tag_Wine_DelicateAndLight_En => "tag_delicate_and_light";

    public string Tag_Wine_FruityAndExtraSweet_Fr => "tag_fruite_et_extra_doux";

    public string Tag_Wine_FruityAndExtraSweet_En => "tag_fruity_and_extra_sweet";

    public string Tag_Wine_AromaticAndSupple_Fr => "tag_aromatique_et_souple";

    public string Tag_Wine_AromaticAndSupple_En => "tag_aromatic_and_supple";

    public string Tag_Wine_FruityAndMediumBodied_Fr => "ag_fruite_et_genereux";

    public string Tag_Wine_FruityAndMediumBodied_En => "tag_fruity_and_medium_bodied";

    public string Tag_Wine_AromaticAndMellow_Fr => "tag_aromatique_et_rond";

    public string Tag_Wine_AromaticAndMellow_En => "tag_aromatic_and_mellow";

    public string Tag_Wine_AromaticAndRobust_Fr => "tag_aromatique_et_charnu";

    public string Tag_Wine_AromaticAndRobust_En => "tag_aromatic_and_robust";

    /// <summary>
    /// Beer badges use the same French and English pairing as the wine badges above.
    /// </summary>
    public string Tag_Beer_FlavouredAndRefreshing_Fr => "tag_aromatisee_et_rafraichissante";

    public string Tag_Beer_FlavouredAndRefreshing_En => "tag_flavour_and_refreshing";

    public string Tag_Beer_RobustAndMalted_Fr => "tag_robuste_et_maltee";

    public string Tag_Beer_RobustAndMalted_En => "tag_robust_and_malty";

    public string Tag_Beer_LighterAndRefreshing_Fr => "tag_saveur_legere_et_rafraichissante";

    public string Tag_Beer_LighterAndRefreshing_En => "tag_lighter_and_refreshing";

    public string Tag_Beer_BoldAndFullFlavoured_Fr => "tag_corsee_et_savoureuse";

    public string Tag_Beer_BoldAndFullFlavoured_En => "tag_bold_and_full_flavoured";

    public string Tag_Beer_CrispAndHoppy_Fr => "tag_franche_houblonnee";

    public string Tag_Beer_CrispAndHoppy_En => "tag_crisp_and_hoppy";

    public string Tag_Beer_BrightAndBalanced_Fr => "tag_equilibree_et_desalterante";

    public string Tag_Beer_BrightAndBalanced_En => "tag_bright_balanced";

    public string Tag_Beer_FruityAndSmooth_Fr => "tag_fruitee_et_onctueuse";

    public string Tag_Beer_FruityAndSmooth_En => "tag_fruity_and_smooth";

    public string Tag_MapPin => "tag_pin_m";
}
