/*
 * Supplies logo resource names, one read-only string per logo. All but Logo_MyReward are fixed
 * strings. Logo_MyReward chooses a French or English logo from the current language of a translate
 * service, pulled from DependencyService each time the property is read.
 */
using Food.Resources.Services;
using Microsoft.Maui.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;

namespace Food.Resources.Valrolia.Services.Implementations
{
    public class LogoService : ILogoService
    {
        /// <summary>
        /// Resolved on every read; only Logo_MyReward uses it, so a registration must exist before
        /// that property is read.
        /// </summary>
        static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

        /// <summary>
        /// This name and a few others in the class carry a .png extension while most do not, so
        /// each value must match its asset name exactly.
        /// </summary>
        public string Logo_Dortevik => "logo_dortevik.png";
        public string Logo_Dortevik_Red => "logo_dortevik_red.png";
        public string Logo_Valrolia => "logo_valrolia";
        public string Logo_ValroliaWhite => "logo_valrolia_white";
        public string Logo_ValroliaPlus => "logo_valrolia_plus";
        public string Logo_IxviNia_White => "logo_ixvinia_white";
        public string Logo_MyReward_Fr => "logo_ma_recompense";
        public string Logo_MyReward_En => "logo_my_reward";
        /// <summary>
        /// Uses the CurrentLanguage enum rather than the two-letter name the other services
        /// compare. LanguageEnum.French yields logo_ma_recompense, and every other value, English
        /// or not, yields logo_my_reward.
        /// </summary>
        public string Logo_MyReward => _translateService.CurrentLanguage == LanguageEnum.French ? Logo_MyReward_Fr : Logo_MyReward_En;
        public string Logo_M_Red => "logo_m";
        public string Logo_M_White => "logo_m_white";
        public string Logo_M_EllipsisRed => "logo_m_ellipsis_red";
        public string Logo_M_EllipsisWhite => "logo_m_ellipsis_white";
        public string Logo_M_EllipsisNegative => "logo_m_ellipsis_negative";
        public string Logo_MyRewards_EllipsisGreen => "logo_my_rewards_ellipsis_green";
        public string Logo_MyRewards_EllipsisWhite => "logo_my_rewards_ellipsis_white";
        public string Logo_MyTastes => "logo_my_tastes";
        public string Logo_Rounded_M => "logo_rounded_m";
        public string Logo_Dortevik_Ellipsis_Purple => "logo_dortevik_ellipsis_purple";
        public string Logo_Dortevik_Dotted_Coupons => "logo_dortevik_dotted_coupons";
        public string Logo_Dortevik_Rewards => "logo_dortevik_rewards";
        public string Logo_Dortevik_Purple => "logo_dortevik_purple";

        public string Logo_Round_SyveLin => "logo_round_syvelin";
        /// <summary>
        /// Both return empty strings, not resource names, so no image name is available for these
        /// two logos.
        /// </summary>
        public string Logo_C_Red => string.Empty;
        public string Logo_C_Yellow => string.Empty;
        public string Logo_Round_FoodBasic => "logo_round_branozo";

        public string Logo_AlimentsPreparesAuQuebec => "logo_aliments_prepares_au_quebec";
        public string Logo_AlimentsDuQuebec => "logo_aliments_du_quebec";
        public string Logo_ProduitIciQuebec => "logo_produit_ici_quebec";
        public string Logo_ProduitIciCanada => "logo_produit_ici_canada";

        public string Logo_LifeSmartMieuxEtre => "logo_lifesmart_mieux_etre.png";

        /// <summary>
        /// The FreshToGo logos are distinct _Fr and _En members. The French set has five members,
        /// including vertical and horizontal forms, while the English set has four, so not every
        /// layout exists in both languages. Nothing here chooses between the languages; callers
        /// must pick.
        /// </summary>
        public string Logo_FreshToGo_Horizontal_GreyBackground_Fr => "logo_tout_pret_tout_frais_horizontal_fond_gris";

        public string Logo_FreshToGo_HorizontalTagline_GreyBackground_Fr => "logo_tout_pret_tout_frais_horizontal_tagline_fond_gris";

        public string Logo_FreshToGo_Vertical_Fr => "logo_tout_pret_tout_frais_vertical";

        public string Logo_FreshToGo_Horizontal_Fr => "logo_tout_pret_tout_frais_horizontal";

        public string Logo_FreshToGo_HorizontalTagline_Fr => "logo_tout_pret_tout_frais_horizontal_tagline";

        public string Logo_FreshToGo_GreyBackground_En => "logo_fresh_to_go_grey_bg";

        public string Logo_FreshToGo_HorizontalTagline_GreyBackground_En => "logo_fresh_to_go_tagline_grey_bg";

        public string Logo_FreshToGo_En => "logo_fresh_to_go";

        public string Logo_FreshToGo_HorizontalTagline_En => "logo_fresh_to_go_tagline";

        public string Logo_AirMiles => "logo_air_miles";
        public string Logo_AirMilesCash => "logo_airmiles_cash";
        public string Logo_AirMilesDreamPlum => "logo_airmiles_dream_plum";

        public string Logo_ValroliaThunderBucks => "logo_valrolia_thunder_bucks";
    }
}
