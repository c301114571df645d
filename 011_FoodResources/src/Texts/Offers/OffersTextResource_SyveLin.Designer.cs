#pragma warning disable CS1591

namespace Food.Resources.Texts.Offers {
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class OffersTextResource_SyveLin {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal OffersTextResource_SyveLin() {
        }
        
        /// <summary>
        ///   Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Food.Resources.Texts.Offers.OffersTextResource_SyveLin", typeof(OffersTextResource_SyveLin).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Remplace la propriété CurrentUICulture du thread actuel pour toutes
        ///   les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        public static string AirMiles_JoinAirMiles_Url {
            get {
                return ResourceManager.GetString("AirMiles_JoinAirMiles_Url", resourceCulture);
            }
        }
        
        public static string AirMilesCashMiles {
            get {
                return ResourceManager.GetString("AirMilesCashMiles", resourceCulture);
            }
        }
        
        public static string AisleButton_AirMilesCashRewards {
            get {
                return ResourceManager.GetString("AisleButton_AirMilesCashRewards", resourceCulture);
            }
        }
        
        public static string AisleButton_Dortevik_MyRewards {
            get {
                return ResourceManager.GetString("AisleButton_Dortevik_MyRewards", resourceCulture);
            }
        }
        
        public static string AisleButton_MyCard {
            get {
                return ResourceManager.GetString("AisleButton_MyCard", resourceCulture);
            }
        }
        
        public static string AisleButton_MyCoupons {
            get {
                return ResourceManager.GetString("AisleButton_MyCoupons", resourceCulture);
            }
        }
        
        public static string AllCoupons_AddAllCoupons_Button {
            get {
                return ResourceManager.GetString("AllCoupons_AddAllCoupons_Button", resourceCulture);
            }
        }
        
        public static string AllCoupons_AvailableCoupons {
            get {
                return ResourceManager.GetString("AllCoupons_AvailableCoupons", resourceCulture);
            }
        }
        
        public static string AllCoupons_NoCouponsAvailable_SubtitleCongratulation {
            get {
                return ResourceManager.GetString("AllCoupons_NoCouponsAvailable_SubtitleCongratulation", resourceCulture);
            }
        }
        
        public static string AllCoupons_NoCouponsAvailable_SubtitleSubscribe_Part1 {
            get {
                return ResourceManager.GetString("AllCoupons_NoCouponsAvailable_SubtitleSubscribe_Part1", resourceCulture);
            }
        }
        
        public static string AllCoupons_NoCouponsAvailable_SubtitleSubscribe_Part2 {
            get {
                return ResourceManager.GetString("AllCoupons_NoCouponsAvailable_SubtitleSubscribe_Part2", resourceCulture);
            }
        }
        
        public static string AllCoupons_NoCouponsAvailable_SubtitleSubscribe_Part3 {
            get {
                return ResourceManager.GetString("AllCoupons_NoCouponsAvailable_SubtitleSubscribe_Part3", resourceCulture);
            }
        }
        
        public static string AllCoupons_NoCouponsAvailable_Title {
            get {
                return ResourceManager.GetString("AllCoupons_NoCouponsAvailable_Title", resourceCulture);
            }
        }
        
        public static string AllCoupons_Title {
            get {
                return ResourceManager.GetString("AllCoupons_Title", resourceCulture);
            }
        }
        
        public static string AllCoupons_UsedCoupons {
            get {
                return ResourceManager.GetString("AllCoupons_UsedCoupons", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_AccumulatePoints {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_AccumulatePoints", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_AccumulatePointsConditions {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_AccumulatePointsConditions", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_AccumulatePointsDetail {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_AccumulatePointsDetail", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Benefit1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Benefit1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Benefit2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Benefit2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Benefit3 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Benefit3", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_ComparatifTableUrl {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_ComparatifTableUrl", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_ComparatifTableUrlText {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_ComparatifTableUrlText", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Description_1_Part_1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Description_1_Part_1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Description_1_Part_2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Description_1_Part_2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Description_2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Description_2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt1_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt1_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt10_Content_Part1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt10_Content_Part1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt10_Content_Part2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt10_Content_Part2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt10_Title {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt10_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt11_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt11_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt12_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt12_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Hyperlink {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Hyperlink", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part1_Hyperlink {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part1_Hyperlink", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part3 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part3", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part4 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt12_Content_Part4", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt13_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt13_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt14_Content_Part1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt14_Content_Part1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt14_Content_Part2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt14_Content_Part2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt15_Content_Part1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt15_Content_Part1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt15_Content_Part2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt15_Content_Part2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt15_Content_Part3 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt15_Content_Part3", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt15_Content_Part4 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt15_Content_Part4", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt15_Title {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt15_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt16_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt16_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt17_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt17_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt18_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt18_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt19_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt19_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt2_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt2_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt2_Content_Part2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt2_Content_Part2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt20_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt20_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt21_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt21_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt22_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt22_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt23_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt23_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt24_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt24_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt25_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt25_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt25_Title {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt25_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt26_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt26_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt26_Title {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt26_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt27_Content_Part1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt27_Content_Part1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt27_Content_Part2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt27_Content_Part2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt27_Content_Part3 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt27_Content_Part3", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt27_Title {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt27_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt28_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt28_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt28_Title {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt28_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt29_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt29_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt29_Title {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt29_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt29a_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt29a_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt29b_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt29b_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt29c_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt29c_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt3_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt3_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt3_Content_Part2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt3_Content_Part2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt30_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt30_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt31_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt31_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt31_Title {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt31_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt32_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt32_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt33_Content_Part1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt33_Content_Part1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt33_Content_Part2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt33_Content_Part2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt33_Content_Part3 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt33_Content_Part3", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt34_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt34_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt34_Title {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt34_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt35_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt35_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt36_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt36_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt4_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt4_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt5_Content_Part1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt5_Content_Part1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt5_Content_Part2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt5_Content_Part2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt6_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt6_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt7_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt7_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt8_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt8_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_Conditions_Pt9_Content {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_Conditions_Pt9_Content", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_ConditionsOf {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_ConditionsOf", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_ConditionsOfProgram {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_ConditionsOfProgram", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_DiscoverBenefitsTitle {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_DiscoverBenefitsTitle", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_EchangePoints {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_EchangePoints", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_EchangePointsDetail {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_EchangePointsDetail", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_GotIt {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_GotIt", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_HowToRedeemTitle {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_HowToRedeemTitle", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_InAffectAsOf {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_InAffectAsOf", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_ReadeamReason1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_ReadeamReason1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_ReadeamReason2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_ReadeamReason2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_Dortevik_ReadeamReason3 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_Dortevik_ReadeamReason3", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_DortevikRewards_AccumulatePointsConditions {
            get {
                return ResourceManager.GetString("BenefitsDrawer_DortevikRewards_AccumulatePointsConditions", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_DortevikRewards_AccumulatePointsDetail {
            get {
                return ResourceManager.GetString("BenefitsDrawer_DortevikRewards_AccumulatePointsDetail", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_DortevikRewards_ReadeamReason1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_DortevikRewards_ReadeamReason1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_DortevikRewards_ReadeamReason2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_DortevikRewards_ReadeamReason2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_DortevikRewards_ReadeamReason3 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_DortevikRewards_ReadeamReason3", resourceCulture);
            }
        }
        
        public static string CameraPermissionRequiredDrawer_Cancel {
            get {
                return ResourceManager.GetString("CameraPermissionRequiredDrawer_Cancel", resourceCulture);
            }
        }
        
        public static string CameraPermissionRequiredDrawer_Content {
            get {
                return ResourceManager.GetString("CameraPermissionRequiredDrawer_Content", resourceCulture);
            }
        }
        
        public static string CameraPermissionRequiredDrawer_GoToSettings {
            get {
                return ResourceManager.GetString("CameraPermissionRequiredDrawer_GoToSettings", resourceCulture);
            }
        }
        
        public static string Coupon_AtBranoZo {
            get {
                return ResourceManager.GetString("Coupon_AtBranoZo", resourceCulture);
            }
        }
        
        public static string Coupon_AtValrolia {
            get {
                return ResourceManager.GetString("Coupon_AtValrolia", resourceCulture);
            }
        }
        
        public static string Coupon_AtDortevik {
            get {
                return ResourceManager.GetString("Coupon_AtDortevik", resourceCulture);
            }
        }
        
        public static string Coupon_AtSyveLin {
            get {
                return ResourceManager.GetString("Coupon_AtSyveLin", resourceCulture);
            }
        }
        
        public static string Coupon_ComingSoon {
            get {
                return ResourceManager.GetString("Coupon_ComingSoon", resourceCulture);
            }
        }
        
        public static string Coupon_CouponUsed {
            get {
                return ResourceManager.GetString("Coupon_CouponUsed", resourceCulture);
            }
        }
        
        public static string Coupon_Day {
            get {
                return ResourceManager.GetString("Coupon_Day", resourceCulture);
            }
        }
        
        public static string Coupon_Days {
            get {
                return ResourceManager.GetString("Coupon_Days", resourceCulture);
            }
        }
        
        public static string Coupon_EndDate {
            get {
                return ResourceManager.GetString("Coupon_EndDate", resourceCulture);
            }
        }
        
        public static string Coupon_StartDate {
            get {
                return ResourceManager.GetString("Coupon_StartDate", resourceCulture);
            }
        }
        
        public static string Coupon_Today {
            get {
                return ResourceManager.GetString("Coupon_Today", resourceCulture);
            }
        }
        
        public static string Coupon_ValidityDate {
            get {
                return ResourceManager.GetString("Coupon_ValidityDate", resourceCulture);
            }
        }
        
        public static string CouponDetails_AddToMyCard {
            get {
                return ResourceManager.GetString("CouponDetails_AddToMyCard", resourceCulture);
            }
        }
        
        public static string CouponDetails_RemoveFromMyCard {
            get {
                return ResourceManager.GetString("CouponDetails_RemoveFromMyCard", resourceCulture);
            }
        }
        
        public static string CouponInstructions_AddYourCoupons {
            get {
                return ResourceManager.GetString("CouponInstructions_AddYourCoupons", resourceCulture);
            }
        }
        
        public static string CouponInstructions_Step1 {
            get {
                return ResourceManager.GetString("CouponInstructions_Step1", resourceCulture);
            }
        }
        
        public static string CouponInstructions_Step1Instructions {
            get {
                return ResourceManager.GetString("CouponInstructions_Step1Instructions", resourceCulture);
            }
        }
        
        public static string CouponInstructions_Step2 {
            get {
                return ResourceManager.GetString("CouponInstructions_Step2", resourceCulture);
            }
        }
        
        public static string CouponInstructions_Step2Instructions {
            get {
                return ResourceManager.GetString("CouponInstructions_Step2Instructions", resourceCulture);
            }
        }
        
        public static string CouponInstructions_WellDone {
            get {
                return ResourceManager.GetString("CouponInstructions_WellDone", resourceCulture);
            }
        }
        
        public static string CouponInstructionsSansDortevik_Step1Instructions {
            get {
                return ResourceManager.GetString("CouponInstructionsSansDortevik_Step1Instructions", resourceCulture);
            }
        }
        
        public static string CouponInstructionsSansDortevik_Step2Instructions {
            get {
                return ResourceManager.GetString("CouponInstructionsSansDortevik_Step2Instructions", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_2HoursOrLess {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_2HoursOrLess", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_DeliveryToPostalCode {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_DeliveryToPostalCode", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_ChooseService {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_ChooseService", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_DeliveryToPostalCode_Question {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_DeliveryToPostalCode_Question", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_DeliveryToPostalCode_ChooseSchedule {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_DeliveryToPostalCode_ChooseSchedule", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_ValroliaPriorityConfirmed {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_ValroliaPriorityConfirmed", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_ModifyMyService {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_ModifyMyService", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_PickupAt {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_PickupAt", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_PickupAtChooseSchedule {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_PickupAtChooseSchedule", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_PickupAt_Question {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_PickupAt_Question", resourceCulture);
            }
        }
        
        public static string DeliveryServiceNotification_TimeFrame {
            get {
                return ResourceManager.GetString("DeliveryServiceNotification_TimeFrame", resourceCulture);
            }
        }
        
        public static string Greeting {
            get {
                return ResourceManager.GetString("Greeting", resourceCulture);
            }
        }
        
        public static string Greeting_FirstName {
            get {
                return ResourceManager.GetString("Greeting_FirstName", resourceCulture);
            }
        }
        
        public static string Greeting_Generic_FirstName {
            get {
                return ResourceManager.GetString("Greeting_Generic_FirstName", resourceCulture);
            }
        }
        
        public static string Header_RecommendedForYou {
            get {
                return ResourceManager.GetString("Header_RecommendedForYou", resourceCulture);
            }
        }
        
        public static string Header_SeeMore {
            get {
                return ResourceManager.GetString("Header_SeeMore", resourceCulture);
            }
        }
        
        public static string HeaderPointsAndRewards_Dortevik_Points {
            get {
                return ResourceManager.GetString("HeaderPointsAndRewards_Dortevik_Points", resourceCulture);
            }
        }
        
        public static string HeaderPointsAndRewards_Dortevik_Reward {
            get {
                return ResourceManager.GetString("HeaderPointsAndRewards_Dortevik_Reward", resourceCulture);
            }
        }
        
        public static string Incentives_Anonymous_CreateAccount {
            get {
                return ResourceManager.GetString("Incentives_Anonymous_CreateAccount", resourceCulture);
            }
        }
        
        public static string Incentives_Anonymous_Login {
            get {
                return ResourceManager.GetString("Incentives_Anonymous_Login", resourceCulture);
            }
        }
        
        public static string Incentives_Anonymous_Personalize {
            get {
                return ResourceManager.GetString("Incentives_Anonymous_Personalize", resourceCulture);
            }
        }
        
        public static string Incentives_BecomeMember {
            get {
                return ResourceManager.GetString("Incentives_BecomeMember", resourceCulture);
            }
        }
        
        public static string Incentives_Description {
            get {
                return ResourceManager.GetString("Incentives_Description", resourceCulture);
            }
        }
        
        public static string Incentives_Description_AuthNoMember_ThunderBucks {
            get {
                return ResourceManager.GetString("Incentives_Description_AuthNoMember_ThunderBucks", resourceCulture);
            }
        }
        
        public static string Incentives_Join {
            get {
                return ResourceManager.GetString("Incentives_Join", resourceCulture);
            }
        }
        
        public static string Incentives_Join_Dortevik {
            get {
                return ResourceManager.GetString("Incentives_Join_Dortevik", resourceCulture);
            }
        }
        
        public static string Incentives_MyCoupons {
            get {
                return ResourceManager.GetString("Incentives_MyCoupons", resourceCulture);
            }
        }
        
        public static string LoadingPage_Message_ApplicationOutdated {
            get {
                return ResourceManager.GetString("LoadingPage_Message_ApplicationOutdated", resourceCulture);
            }
        }
        
        public static string LoadingPage_Message_OpenStore {
            get {
                return ResourceManager.GetString("LoadingPage_Message_OpenStore", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_BiometricNotSupported {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_BiometricNotSupported", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_BiometricTemporaryIssue {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_BiometricTemporaryIssue", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_BiometricTooManyAttempts {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_BiometricTooManyAttempts", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_Cancel {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_Cancel", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_Greeting {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_Greeting", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_LogIn {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_LogIn", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_NoAccount {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_NoAccount", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_SignInManually {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_SignInManually", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_SignUp {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_SignUp", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_Skip {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_Skip", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_UseOtherAccount {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_UseOtherAccount", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_WhatYourAlleToAccount_Description {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_WhatYourAlleToAccount_Description", resourceCulture);
            }
        }
        
        public static string LoadingPage_SignInPage_WhatYourAlleToAccount_Title {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_WhatYourAlleToAccount_Title", resourceCulture);
            }
        }
        
        public static string Dortevik_BottomCouponsDrawer_Learn {
            get {
                return ResourceManager.GetString("Dortevik_BottomCouponsDrawer_Learn", resourceCulture);
            }
        }
        
        public static string MoreCoupons_Plural {
            get {
                return ResourceManager.GetString("MoreCoupons_Plural", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_AirMiles_AddedCoupons {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_AirMiles_AddedCoupons", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_AirMiles_PointForMe {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_AirMiles_PointForMe", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_AirMiles_Savings {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_AirMiles_Savings", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_AirMiles_Subtitle {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_AirMiles_Subtitle", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_Dortevik_AddedCoupons {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_Dortevik_AddedCoupons", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_Dortevik_PointForMe {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_Dortevik_PointForMe", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_Dortevik_Savings {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_Dortevik_Savings", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_Dortevik_Subtitle {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_Dortevik_Subtitle", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_SansDortevik_Subtitle {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_SansDortevik_Subtitle", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_ThunderBucks_AddedCoupons {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_ThunderBucks_AddedCoupons", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_ThunderBucks_PointForMe {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_ThunderBucks_PointForMe", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_ThunderBucks_Savings {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_ThunderBucks_Savings", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_ThunderBucks_Subtitle {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_ThunderBucks_Subtitle", resourceCulture);
            }
        }
        
        public static string MyCouponsSummarizeFrame_Title {
            get {
                return ResourceManager.GetString("MyCouponsSummarizeFrame_Title", resourceCulture);
            }
        }
        
        public static string OffersView_AvailableCouponsCountText_Plural {
            get {
                return ResourceManager.GetString("OffersView_AvailableCouponsCountText_Plural", resourceCulture);
            }
        }
        
        public static string OffersView_AvailableCouponsCountText_Singular {
            get {
                return ResourceManager.GetString("OffersView_AvailableCouponsCountText_Singular", resourceCulture);
            }
        }
        
        public static string OffersView_ClippedCouponsCountText_Plural {
            get {
                return ResourceManager.GetString("OffersView_ClippedCouponsCountText_Plural", resourceCulture);
            }
        }
        
        public static string OffersView_ClippedCouponsCountText_Singular {
            get {
                return ResourceManager.GetString("OffersView_ClippedCouponsCountText_Singular", resourceCulture);
            }
        }
        
        public static string OnboardingPage_AirMiles_Benefits1 {
            get {
                return ResourceManager.GetString("OnboardingPage_AirMiles_Benefits1", resourceCulture);
            }
        }
        
        public static string OnboardingPage_AirMiles_Benefits2 {
            get {
                return ResourceManager.GetString("OnboardingPage_AirMiles_Benefits2", resourceCulture);
            }
        }
        
        public static string OnboardingPage_AirMiles_Benefits3 {
            get {
                return ResourceManager.GetString("OnboardingPage_AirMiles_Benefits3", resourceCulture);
            }
        }
        
        public static string OnboardingPage_AirMiles_SeeMyOffers {
            get {
                return ResourceManager.GetString("OnboardingPage_AirMiles_SeeMyOffers", resourceCulture);
            }
        }
        
        public static string OnboardingPage_AirMiles_Title {
            get {
                return ResourceManager.GetString("OnboardingPage_AirMiles_Title", resourceCulture);
            }
        }
        
        public static string OnboardingPage_Dortevik_AboutTheProgram {
            get {
                return ResourceManager.GetString("OnboardingPage_Dortevik_AboutTheProgram", resourceCulture);
            }
        }
        
        public static string OnboardingPage_Dortevik_Benefits1 {
            get {
                return ResourceManager.GetString("OnboardingPage_Dortevik_Benefits1", resourceCulture);
            }
        }
        
        public static string OnboardingPage_Dortevik_Benefits2 {
            get {
                return ResourceManager.GetString("OnboardingPage_Dortevik_Benefits2", resourceCulture);
            }
        }
        
        public static string OnboardingPage_Dortevik_Benefits3 {
            get {
                return ResourceManager.GetString("OnboardingPage_Dortevik_Benefits3", resourceCulture);
            }
        }
        
        public static string OnboardingPage_Dortevik_Benefits4 {
            get {
                return ResourceManager.GetString("OnboardingPage_Dortevik_Benefits4", resourceCulture);
            }
        }
        
        public static string OnboardingPage_Dortevik_SeeMyOffers {
            get {
                return ResourceManager.GetString("OnboardingPage_Dortevik_SeeMyOffers", resourceCulture);
            }
        }
        
        public static string OnboardingPage_Dortevik_Title {
            get {
                return ResourceManager.GetString("OnboardingPage_Dortevik_Title", resourceCulture);
            }
        }
        
        public static string OnboardingPage_SansDortevik_Benefits1 {
            get {
                return ResourceManager.GetString("OnboardingPage_SansDortevik_Benefits1", resourceCulture);
            }
        }
        
        public static string OnboardingPage_SansDortevik_Benefits2 {
            get {
                return ResourceManager.GetString("OnboardingPage_SansDortevik_Benefits2", resourceCulture);
            }
        }
        
        public static string OnboardingPage_SansDortevik_Benefits3 {
            get {
                return ResourceManager.GetString("OnboardingPage_SansDortevik_Benefits3", resourceCulture);
            }
        }
        
        public static string OnboardingPage_SansDortevik_Benefits4 {
            get {
                return ResourceManager.GetString("OnboardingPage_SansDortevik_Benefits4", resourceCulture);
            }
        }
        
        public static string OnboardingPage_SansDortevik_Title {
            get {
                return ResourceManager.GetString("OnboardingPage_SansDortevik_Title", resourceCulture);
            }
        }
        
        public static string OnboardingPage_ThunderBucks_Benefits1 {
            get {
                return ResourceManager.GetString("OnboardingPage_ThunderBucks_Benefits1", resourceCulture);
            }
        }
        
        public static string OnboardingPage_ThunderBucks_Benefits2 {
            get {
                return ResourceManager.GetString("OnboardingPage_ThunderBucks_Benefits2", resourceCulture);
            }
        }
        
        public static string OnboardingPage_ThunderBucks_Benefits3 {
            get {
                return ResourceManager.GetString("OnboardingPage_ThunderBucks_Benefits3", resourceCulture);
            }
        }
        
        public static string OnboardingPage_ThunderBucks_JoinProgramInfoDrawer_Description {
            get {
                return ResourceManager.GetString("OnboardingPage_ThunderBucks_JoinProgramInfoDrawer_Description", resourceCulture);
            }
        }
        
        public static string OnboardingPage_ThunderBucks_JoinProgramInfoDrawer_GotIt {
            get {
                return ResourceManager.GetString("OnboardingPage_ThunderBucks_JoinProgramInfoDrawer_GotIt", resourceCulture);
            }
        }
        
        public static string OnboardingPage_ThunderBucks_JoinProgramInfoDrawer_Title {
            get {
                return ResourceManager.GetString("OnboardingPage_ThunderBucks_JoinProgramInfoDrawer_Title", resourceCulture);
            }
        }
        
        public static string OnboardingPage_ThunderBucks_SeeMyOffers {
            get {
                return ResourceManager.GetString("OnboardingPage_ThunderBucks_SeeMyOffers", resourceCulture);
            }
        }
        
        public static string OnboardingPage_ThunderBucks_Title {
            get {
                return ResourceManager.GetString("OnboardingPage_ThunderBucks_Title", resourceCulture);
            }
        }
        
        public static string OrderStatus_Delivered {
            get {
                return ResourceManager.GetString("OrderStatus_Delivered", resourceCulture);
            }
        }
        
        public static string OrderStatus_DeliveryAddress {
            get {
                return ResourceManager.GetString("OrderStatus_DeliveryAddress", resourceCulture);
            }
        }
        
        public static string OrderStatus_In_Progress {
            get {
                return ResourceManager.GetString("OrderStatus_In_Progress", resourceCulture);
            }
        }
        
        public static string OrderStatus_ModifyOrder {
            get {
                return ResourceManager.GetString("OrderStatus_ModifyOrder", resourceCulture);
            }
        }
        
        public static string OrderStatus_ModifyOrder_Button {
            get {
                return ResourceManager.GetString("OrderStatus_ModifyOrder_Button", resourceCulture);
            }
        }
        
        public static string OrderStatus_OrderDetails {
            get {
                return ResourceManager.GetString("OrderStatus_OrderDetails", resourceCulture);
            }
        }
        
        public static string OrderStatus_OrderPlannedFor {
            get {
                return ResourceManager.GetString("OrderStatus_OrderPlannedFor", resourceCulture);
            }
        }
        
        public static string OrderStatus_PickUp {
            get {
                return ResourceManager.GetString("OrderStatus_PickUp", resourceCulture);
            }
        }
        
        public static string OrderStatus_PlannedDate {
            get {
                return ResourceManager.GetString("OrderStatus_PlannedDate", resourceCulture);
            }
        }
        
        public static string OrderStatus_Ready {
            get {
                return ResourceManager.GetString("OrderStatus_Ready", resourceCulture);
            }
        }
        
        public static string OrderStatus_Scheduled {
            get {
                return ResourceManager.GetString("OrderStatus_Scheduled", resourceCulture);
            }
        }
        
        public static string Product_PromotionEndDateFormat {
            get {
                return ResourceManager.GetString("Product_PromotionEndDateFormat", resourceCulture);
            }
        }
        
        public static string Product_PromotionValidUntil {
            get {
                return ResourceManager.GetString("Product_PromotionValidUntil", resourceCulture);
            }
        }
        
        public static string ProductFinder_WebViewTitle {
            get {
                return ResourceManager.GetString("ProductFinder_WebViewTitle", resourceCulture);
            }
        }
        
        public static string SearchForProducts_PlaceHolder {
            get {
                return ResourceManager.GetString("SearchForProducts_PlaceHolder", resourceCulture);
            }
        }
        
        public static string SeeMoreCoupons {
            get {
                return ResourceManager.GetString("SeeMoreCoupons", resourceCulture);
            }
        }
        
        public static string Store_24h {
            get {
                return ResourceManager.GetString("Store_24h", resourceCulture);
            }
        }
        
        public static string Store_ProductFinder_CurrentlyClosed {
            get {
                return ResourceManager.GetString("Store_ProductFinder_CurrentlyClosed", resourceCulture);
            }
        }
        
        public static string Store_ProductFinder_FindAisleButton {
            get {
                return ResourceManager.GetString("Store_ProductFinder_FindAisleButton", resourceCulture);
            }
        }
        
        public static string Store_ProductFinder_OpenToday {
            get {
                return ResourceManager.GetString("Store_ProductFinder_OpenToday", resourceCulture);
            }
        }
        
        public static string Store_ProductFinder_WhereIsMyProduct {
            get {
                return ResourceManager.GetString("Store_ProductFinder_WhereIsMyProduct", resourceCulture);
            }
        }
        
        public static string Store_ProductFinder_WhereIsMyProduct1 {
            get {
                return ResourceManager.GetString("Store_ProductFinder_WhereIsMyProduct1", resourceCulture);
            }
        }
        
        public static string Store_ProductFinder_WhereIsMyProduct2 {
            get {
                return ResourceManager.GetString("Store_ProductFinder_WhereIsMyProduct2", resourceCulture);
            }
        }
        
        public static string Store_ProductFinder_WhereIsMyProduct3 {
            get {
                return ResourceManager.GetString("Store_ProductFinder_WhereIsMyProduct3", resourceCulture);
            }
        }
        
        public static string StorePickUp_Button {
            get {
                return ResourceManager.GetString("StorePickUp_Button", resourceCulture);
            }
        }
        
        public static string StorePickUp_Discover {
            get {
                return ResourceManager.GetString("StorePickUp_Discover", resourceCulture);
            }
        }
        
        public static string TutorialBubble_First_Content {
            get {
                return ResourceManager.GetString("TutorialBubble_First_Content", resourceCulture);
            }
        }
        
        public static string TutorialBubble_First_Title {
            get {
                return ResourceManager.GetString("TutorialBubble_First_Title", resourceCulture);
            }
        }
        
        public static string TutorialBubble_Fourth_Content {
            get {
                return ResourceManager.GetString("TutorialBubble_Fourth_Content", resourceCulture);
            }
        }
        
        public static string TutorialBubble_Fourth_Title {
            get {
                return ResourceManager.GetString("TutorialBubble_Fourth_Title", resourceCulture);
            }
        }
        
        public static string TutorialBubble_GotItButton {
            get {
                return ResourceManager.GetString("TutorialBubble_GotItButton", resourceCulture);
            }
        }
        
        public static string TutorialBubble_Second_Content {
            get {
                return ResourceManager.GetString("TutorialBubble_Second_Content", resourceCulture);
            }
        }
        
        public static string TutorialBubble_Second_Title {
            get {
                return ResourceManager.GetString("TutorialBubble_Second_Title", resourceCulture);
            }
        }
        
        public static string TutorialBubble_Third_Content {
            get {
                return ResourceManager.GetString("TutorialBubble_Third_Content", resourceCulture);
            }
        }
        
        public static string TutorialBubble_Third_Content2 {
            get {
                return ResourceManager.GetString("TutorialBubble_Third_Content2", resourceCulture);
            }
        }
        
        public static string TutorialBubble_Third_Title {
            get {
                return ResourceManager.GetString("TutorialBubble_Third_Title", resourceCulture);
            }
        }
        
        public static string TutorialBubbleSansDortevik_Third_Content {
            get {
                return ResourceManager.GetString("TutorialBubbleSansDortevik_Third_Content", resourceCulture);
            }
        }
        
        public static string ViewMoreDortevikCouponFrame_Button {
            get {
                return ResourceManager.GetString("ViewMoreDortevikCouponFrame_Button", resourceCulture);
            }
        }
        
        public static string ViewMoreDortevikCouponFrame_Subtitle {
            get {
                return ResourceManager.GetString("ViewMoreDortevikCouponFrame_Subtitle", resourceCulture);
            }
        }
        
        public static string ViewMoreDortevikCouponFrame_Title {
            get {
                return ResourceManager.GetString("ViewMoreDortevikCouponFrame_Title", resourceCulture);
            }
        }
        
        public static string ViewMoreDortevikCouponFrame_Url {
            get {
                return ResourceManager.GetString("ViewMoreDortevikCouponFrame_Url", resourceCulture);
            }
        }

        public static string LoadingPage_SignInPage_BiometricDataLost {
            get {
                return ResourceManager.GetString("LoadingPage_SignInPage_BiometricDataLost", resourceCulture);
            }
        }
    }
}
#pragma warning restore CS1591
