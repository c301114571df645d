/*
 * Converts a drink taste tag from the API into the business taste-tag model. The tag code becomes
 * the value of a matching StaticResource property, and Description passes through unchanged. Color
 * and Type are read from the payload but play no part in the conversion.
 */
using BusinessModels = Food.Definitions.Models.Products.ProductModel.TasteTagModel;

namespace Food.Gateway.APIClient.Gateways.Products.Models;

using Food.Gateway.APIClient.Enums;
using Resources = Food.Resources.StaticResource;

public class TasteTagApiModel
{
    /// <summary>
    /// Only the enum members listed in ToBusiness are handled. A member added to TagEnum without a
    /// case there yields a null key.
    /// </summary>
    public TagEnum Code { get; set; }
    public string Color { get; set; }
    public string Description { get; set; }
    public BeverageTypeEnum Type { get; set; }

    public global::Food.Definitions.Models.Products.ProductModel.TasteTagModel ToBusiness()
    {
        // Codes form pairs: each one mapped to an _Fr resource has a partner mapped to the
        // matching _En resource, such as WINE_AROMATIQUE_ROND and WINE_AROMATIQUE_AND_MELLOW.
        // Several codes also share one resource. WINE_FRUITE_DOUX_BLANC, WINE_FRUITE_DOUX_ROSE and
        // WINE_FRUITE_DOUX all give Tag_Wine_FruityAndSweet_Fr, and WINE_FRUITY_SWEET_WHITE,
        // WINE_FRUITY_SWEET_ROSE and WINE_FRUITY_SWEET all give Tag_Wine_FruityAndSweet_En. The
        // medium-bodied and light families are grouped the same way, so their white, red and rosé
        // variants are no longer told apart after this mapping. Unlisted codes reach the discard
        // arm and give null.
        string key = Code switch
        {
            TagEnum.WINE_AROMATIQUE_ROND => Resources.Tag_Wine_AromaticAndMellow_Fr,
            TagEnum.WINE_AROMATIQUE_AND_MELLOW => Resources.Tag_Wine_AromaticAndMellow_En,
            TagEnum.WINE_DELICAT_LEGER => Resources.Tag_Wine_DelicateAndLight_Fr,
            TagEnum.WINE_DELICATE_AND_LIGHT => Resources.Tag_Wine_DelicateAndLight_En,
            TagEnum.WINE_FRUITE_DOUX_BLANC => Resources.Tag_Wine_FruityAndSweet_Fr,
            TagEnum.WINE_FRUITY_SWEET_WHITE => Resources.Tag_Wine_FruityAndSweet_En,
            TagEnum.WINE_FRUITE_VIF => Resources.Tag_Wine_FruityAndVibrant_Fr,
            TagEnum.WINE_FRUITY_VIBRANT => Resources.Tag_Wine_FruityAndVibrant_En,
            TagEnum.WINE_AROMATIQUE_CHARNU => Resources.Tag_Wine_AromaticAndRobust_Fr,
            TagEnum.WINE_AROMATIC_ROBUST => Resources.Tag_Wine_AromaticAndRobust_En,
            TagEnum.WINE_AROMATIQUE_SOUPLE => Resources.Tag_Wine_AromaticAndSupple_Fr,
            TagEnum.WINE_AROMATIC_SUPPLE => Resources.Tag_Wine_AromaticAndSupple_En,
            TagEnum.WINE_FRUITE_GENEREUX_ROUGE => Resources.Tag_Wine_FruityAndMediumBodied_Fr,
            TagEnum.WINE_FRUITY_MEDIUM_BODIED_RED => Resources.Tag_Wine_FruityAndMediumBodied_En,
            TagEnum.WINE_FRUITE_LEGER_ROUGE => Resources.Tag_Wine_FruityAndLight_Fr,
            TagEnum.WINE_FRUITY_LIGHT_RED => Resources.Tag_Wine_FruityAndLight_En,
            TagEnum.WINE_FRUITE_EXTRA_DOUX => Resources.Tag_Wine_FruityAndExtraSweet_Fr,
            TagEnum.WINE_FRUITY_EXTRA_SWEET => Resources.Tag_Wine_FruityAndExtraSweet_En,
            TagEnum.WINE_FRUITE_DOUX_ROSE => Resources.Tag_Wine_FruityAndSweet_Fr,
            TagEnum.WINE_FRUITY_SWEET_ROSE => Resources.Tag_Wine_FruityAndSweet_En,
            TagEnum.WINE_FRUITE_GENEREUX_ROSE => Resources.Tag_Wine_FruityAndMediumBodied_Fr,
            TagEnum.WINE_FRUITY_MEDIUM_BODIED_ROSE => Resources.Tag_Wine_FruityAndMediumBodied_En,
            TagEnum.WINE_FRUITE_LEGER_ROSE => Resources.Tag_Wine_FruityAndLight_Fr,
            TagEnum.WINE_FRUITY_LIGHT_ROSE => Resources.Tag_Wine_FruityAndLight_En,
            TagEnum.WINE_FRUITE_DOUX => Resources.Tag_Wine_FruityAndSweet_Fr,
            TagEnum.WINE_FRUITY_SWEET => Resources.Tag_Wine_FruityAndSweet_En,
            TagEnum.WINE_FRUITE_GENEREUX => Resources.Tag_Wine_FruityAndMediumBodied_Fr,
            TagEnum.WINE_FRUITY_MEDIUM_BODIED => Resources.Tag_Wine_FruityAndMediumBodied_En,
            TagEnum.WINE_FRUITE_LEGER => Resources.Tag_Wine_FruityAndLight_Fr,
            TagEnum.WINE_FRUITY_LIGHT => Resources.Tag_Wine_FruityAndLight_En,
            TagEnum.BEER_AROMATISEE_RAFRAICHISSANTE => Resources.Tag_Beer_FlavouredAndRefreshing_Fr,
            TagEnum.BEER_AROMATIC_REFRESHING => Resources.Tag_Beer_FlavouredAndRefreshing_En,
            TagEnum.BEER_CORSEE_SAVOUREUSE => Resources.Tag_Beer_BoldAndFullFlavoured_Fr,
            TagEnum.BEER_BODIED_TASTY => Resources.Tag_Beer_BoldAndFullFlavoured_En,
            TagEnum.BEER_EQUILIBREE_DESALTERANTE => Resources.Tag_Beer_BrightAndBalanced_Fr,
            TagEnum.BEER_BALANCED_REFRESHING => Resources.Tag_Beer_BrightAndBalanced_En,
            TagEnum.BEER_FRANCHE_HOUBLONNEE => Resources.Tag_Beer_CrispAndHoppy_Fr,
            TagEnum.BEER_FREE_HOPPED => Resources.Tag_Beer_CrispAndHoppy_En,
            TagEnum.BEER_FRUITEE_ONCTUEUSE => Resources.Tag_Beer_FruityAndSmooth_Fr,
            TagEnum.BEER_FRUITY_CREAMY => Resources.Tag_Beer_FruityAndSmooth_En,
            TagEnum.BEER_ROBUSTE_MALTEE => Resources.Tag_Beer_RobustAndMalted_Fr,
            TagEnum.BEER_ROBUST_MALTY => Resources.Tag_Beer_RobustAndMalted_En,
            TagEnum.BEER_LEGERE_RAFRAICHISSANTE => Resources.Tag_Beer_LighterAndRefreshing_Fr,
            TagEnum.BEER_LIGHT_REFRESHING => Resources.Tag_Beer_LighterAndRefreshing_En,
            _ => null
        };

        // A tag with an unlisted code still produces a model, carrying a null key alongside its
        // Description.
        return new global::Food.Definitions.Models.Products.ProductModel.TasteTagModel(key, Description);
    }
}
