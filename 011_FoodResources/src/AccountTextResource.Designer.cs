namespace Food.Resources {
    
    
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
    public class AccountTextResource {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal AccountTextResource() {
        }
        
        /// <summary>
        ///   Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if ((resourceMan == null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Food.Resources.AccountTextResource", typeof(AccountTextResource).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Remplace la propriété CurrentUICulture du thread actuel pour toutes
        ///   les recherches de ressources à l'aide de cette classé de ressource fortement typée.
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
        
        public static string AboutPage_Title {
            get {
                return ResourceManager.GetString("AboutPage_Title", resourceCulture);
            }
        }
        
        public static string AccountOverview_CreateDortevikCard {
            get {
                return ResourceManager.GetString("AccountOverview_CreateDortevikCard", resourceCulture);
            }
        }
        
        public static string AccountOverview_DiscoverBenefits {
            get {
                return ResourceManager.GetString("AccountOverview_DiscoverBenefits", resourceCulture);
            }
        }
        
        public static string AccountOverview_ExistingCardLinkIt {
            get {
                return ResourceManager.GetString("AccountOverview_ExistingCardLinkIt", resourceCulture);
            }
        }
        
        public static string AccountOverview_JoinDortevikProgram {
            get {
                return ResourceManager.GetString("AccountOverview_JoinDortevikProgram", resourceCulture);
            }
        }
        
        public static string AccountOverview_MyAccountOverviewTitle {
            get {
                return ResourceManager.GetString("AccountOverview_MyAccountOverviewTitle", resourceCulture);
            }
        }
        
        public static string AccountOverview_Points {
            get {
                return ResourceManager.GetString("AccountOverview_Points", resourceCulture);
            }
        }
        
        public static string AccountOverview_Reward {
            get {
                return ResourceManager.GetString("AccountOverview_Reward", resourceCulture);
            }
        }
        
        public static string AccountOverview_RewardAmount {
            get {
                return ResourceManager.GetString("AccountOverview_RewardAmount", resourceCulture);
            }
        }
        
        public static string AccountOverview_YourLatestTransactionTitle {
            get {
                return ResourceManager.GetString("AccountOverview_YourLatestTransactionTitle", resourceCulture);
            }
        }
        
        public static string AccountOverview_YourOrders {
            get {
                return ResourceManager.GetString("AccountOverview_YourOrders", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Description {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Description", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Heading {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Heading", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_JoinTheProgram {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_JoinTheProgram", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_LegalTerms_Terms {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_LegalTerms_Terms", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_MyPreferences {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_MyPreferences", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_OrTypeCard {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_OrTypeCard", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Profile_Address {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Profile_Address", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Profile_Apartment {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Profile_Apartment", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Profile_City {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Profile_City", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Profile_Description {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Profile_Description", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Profile_LandlinePhone {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Profile_LandlinePhone", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Profile_MobilePhone {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Profile_MobilePhone", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Profile_MyProfile {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Profile_MyProfile", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Profile_Province {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Profile_Province", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_Profile_Title {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_Profile_Title", resourceCulture);
            }
        }
        
        public static string AddCard_AirMiles_ScanYourCard {
            get {
                return ResourceManager.GetString("AddCard_AirMiles_ScanYourCard", resourceCulture);
            }
        }
        
        public static string AddCard_CardNumber {
            get {
                return ResourceManager.GetString("AddCard_CardNumber", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Description {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Description", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Filled_Form {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Filled_Form", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Heading {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Heading", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_IWantToReceiveNewsletter_Part1 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_IWantToReceiveNewsletter_Part1", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_IWantToReceiveNewsletter_Part2 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_IWantToReceiveNewsletter_Part2", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_IWantToReceiveNewsletter_Part3 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_IWantToReceiveNewsletter_Part3", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_IWantToReceiveNewsletter_Part4 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_IWantToReceiveNewsletter_Part4", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_IWantToReceiveNewsletter_Part5 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_IWantToReceiveNewsletter_Part5", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_JoinTheProgram {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_JoinTheProgram", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_KeepMePosted {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_KeepMePosted", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_ContactUs_Url {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_ContactUs_Url", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_IAttestReadingTerms_Part1 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_IAttestReadingTerms_Part1", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_IAttestReadingTerms_Part2 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_IAttestReadingTerms_Part2", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_IAttestReadingTerms_Part3 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_IAttestReadingTerms_Part3", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_ProtectionPersonalInformationPolicy_Url {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_ProtectionPersonalInformationPolicy_Url", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Subtitle {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Subtitle", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph1 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph1", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph2 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph2", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph3_Part1 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph3_Part1", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph3_Part2 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph3_Part2", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph4_Part1 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph4_Part1", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph4_Part2 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph4_Part2", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph4_Part3 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph4_Part3", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph4_Part4 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph4_Part4", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph5_Part1 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph5_Part1", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph5_Part2 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph5_Part2", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Terms_Paragraph5_Part3 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Terms_Paragraph5_Part3", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_TermsAndConditionsOfProgram_Url {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_TermsAndConditionsOfProgram_Url", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_LegalTerms_Title {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_LegalTerms_Title", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_Address {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_Address", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_Address_Placeholder {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_Address_Placeholder", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_Address_Required {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_Address_Required", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_Apartment {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_Apartment", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_Apartment_Placeholder {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_Apartment_Placeholder", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_City {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_City", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_City_Placeholder {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_City_Placeholder", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_City_Required {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_City_Required", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_Description {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_Description", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_LandlinePhone {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_LandlinePhone", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_LandlinePhone_Placeholder {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_LandlinePhone_Placeholder", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_MobilePhone {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_MobilePhone", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_MobilePhone_Placeholder {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_MobilePhone_Placeholder", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_MyProfile {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_MyProfile", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_PhoneRequired {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_PhoneRequired", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_PostalCode_Required {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_PostalCode_Required", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_Province {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_Province", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_Province_Required {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_Province_Required", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_Title {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_Title", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_YearOfBirth {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_YearOfBirth", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_YearOfBirth_Explication {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_YearOfBirth_Explication", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_YearOfBirth_Placeholder {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_YearOfBirth_Placeholder", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_Profile_YearOfBirth_Validation_Maximum {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_Profile_YearOfBirth_Validation_Maximum", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ProgressBar_Back {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ProgressBar_Back", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ProgressBar_Step1 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ProgressBar_Step1", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ProgressBar_Step1SubSteps {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ProgressBar_Step1SubSteps", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ProgressBar_Step2 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ProgressBar_Step2", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ProgressBar_Step2Number {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ProgressBar_Step2Number", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ProgressBar_Step2SubSteps {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ProgressBar_Step2SubSteps", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ProgressBar_Step3 {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ProgressBar_Step3", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ProgressBar_Step3Number {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ProgressBar_Step3Number", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ProgressBar_Step3SubSteps {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ProgressBar_Step3SubSteps", resourceCulture);
            }
        }
        
        public static string AddCard_Dortevik_ScanButton {
            get {
                return ResourceManager.GetString("AddCard_Dortevik_ScanButton", resourceCulture);
            }
        }
        
        public static string AddCard_MyCardNumber {
            get {
                return ResourceManager.GetString("AddCard_MyCardNumber", resourceCulture);
            }
        }
        
        public static string AddCard_MyPostalCode {
            get {
                return ResourceManager.GetString("AddCard_MyPostalCode", resourceCulture);
            }
        }
        
        public static string AddCard_MyPostalCode_Placeholder {
            get {
                return ResourceManager.GetString("AddCard_MyPostalCode_Placeholder", resourceCulture);
            }
        }
        
        public static string AddCard_OrTypeInYourCardNumber {
            get {
                return ResourceManager.GetString("AddCard_OrTypeInYourCardNumber", resourceCulture);
            }
        }
        
        public static string AddCard_PostalCode {
            get {
                return ResourceManager.GetString("AddCard_PostalCode", resourceCulture);
            }
        }
        
        public static string AddCard_PostalCode_Description {
            get {
                return ResourceManager.GetString("AddCard_PostalCode_Description", resourceCulture);
            }
        }
        
        public static string AddCard_PostalCode_Notice {
            get {
                return ResourceManager.GetString("AddCard_PostalCode_Notice", resourceCulture);
            }
        }
        
        public static string AddCard_PostalCode_Placeholder {
            get {
                return ResourceManager.GetString("AddCard_PostalCode_Placeholder", resourceCulture);
            }
        }
        
        public static string AddCard_PostalCode_Title {
            get {
                return ResourceManager.GetString("AddCard_PostalCode_Title", resourceCulture);
            }
        }
        
        public static string AddCard_ScrollDown {
            get {
                return ResourceManager.GetString("AddCard_ScrollDown", resourceCulture);
            }
        }
        
        public static string AddCard_Step {
            get {
                return ResourceManager.GetString("AddCard_Step", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Description {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Description", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Heading {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Heading", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_IWantToReceiveNewsletter {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_IWantToReceiveNewsletter", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_JoinTheProgram {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_JoinTheProgram", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_LegalTerms_IAttestReadingTerms {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_LegalTerms_IAttestReadingTerms", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_LegalTerms_Subtitle {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_LegalTerms_Subtitle", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_LegalTerms_Terms {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_LegalTerms_Terms", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_LegalTerms_Title {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_LegalTerms_Title", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_MyPreferences {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_MyPreferences", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_OrTypeCard {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_OrTypeCard", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Profile_Address {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Profile_Address", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Profile_Apartment {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Profile_Apartment", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Profile_City {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Profile_City", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Profile_Description {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Profile_Description", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Profile_LandlinePhone {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Profile_LandlinePhone", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Profile_MobilePhone {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Profile_MobilePhone", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Profile_MyProfile {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Profile_MyProfile", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Profile_Province {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Profile_Province", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_Profile_Title {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_Profile_Title", resourceCulture);
            }
        }
        
        public static string AddCard_ThunderBucks_ScanButton {
            get {
                return ResourceManager.GetString("AddCard_ThunderBucks_ScanButton", resourceCulture);
            }
        }
        
        public static string AddCardView_InOntario {
            get {
                return ResourceManager.GetString("AddCardView_InOntario", resourceCulture);
            }
        }
        
        public static string AddCardView_InOntarioAddress {
            get {
                return ResourceManager.GetString("AddCardView_InOntarioAddress", resourceCulture);
            }
        }
        
        public static string AddCardView_InQuebec {
            get {
                return ResourceManager.GetString("AddCardView_InQuebec", resourceCulture);
            }
        }
        
        public static string AddCardView_InQuebecAddress {
            get {
                return ResourceManager.GetString("AddCardView_InQuebecAddress", resourceCulture);
            }
        }
        
        public static string AddCardView_InvalidCardFormat {
            get {
                return ResourceManager.GetString("AddCardView_InvalidCardFormat", resourceCulture);
            }
        }
        
        public static string AddCardView_InvalidPhoneFormat {
            get {
                return ResourceManager.GetString("AddCardView_InvalidPhoneFormat", resourceCulture);
            }
        }
        
        public static string AddCardView_InvalidPostalCodeFormat {
            get {
                return ResourceManager.GetString("AddCardView_InvalidPostalCodeFormat", resourceCulture);
            }
        }
        
        public static string AddCardView_WithdrawConsentAnytime {
            get {
                return ResourceManager.GetString("AddCardView_WithdrawConsentAnytime", resourceCulture);
            }
        }
        
        public static string AirMiles_AccountBalance {
            get {
                return ResourceManager.GetString("AirMiles_AccountBalance", resourceCulture);
            }
        }
        
        public static string AirMiles_AccountBalance_Info {
            get {
                return ResourceManager.GetString("AirMiles_AccountBalance_Info", resourceCulture);
            }
        }
        
        public static string AirMiles_CashMiles {
            get {
                return ResourceManager.GetString("AirMiles_CashMiles", resourceCulture);
            }
        }
        
        public static string AirMiles_CashRewards {
            get {
                return ResourceManager.GetString("AirMiles_CashRewards", resourceCulture);
            }
        }
        
        public static string AirMiles_DreamMiles {
            get {
                return ResourceManager.GetString("AirMiles_DreamMiles", resourceCulture);
            }
        }
        
        public static string AirMiles_GetCardAlert_Accept {
            get {
                return ResourceManager.GetString("AirMiles_GetCardAlert_Accept", resourceCulture);
            }
        }
        
        public static string AirMiles_GetCardAlert_Cancel {
            get {
                return ResourceManager.GetString("AirMiles_GetCardAlert_Cancel", resourceCulture);
            }
        }
        
        public static string AirMiles_GetCardAlert_Message {
            get {
                return ResourceManager.GetString("AirMiles_GetCardAlert_Message", resourceCulture);
            }
        }
        
        public static string AirMiles_GetCardAlert_Title {
            get {
                return ResourceManager.GetString("AirMiles_GetCardAlert_Title", resourceCulture);
            }
        }
        
        public static string AirMiles_LoginToAccount {
            get {
                return ResourceManager.GetString("AirMiles_LoginToAccount", resourceCulture);
            }
        }
        
        public static string AirMiles_Pts {
            get {
                return ResourceManager.GetString("AirMiles_Pts", resourceCulture);
            }
        }
        
        public static string AirMiles_RedeemInfo {
            get {
                return ResourceManager.GetString("AirMiles_RedeemInfo", resourceCulture);
            }
        }
        
        public static string AirMiles_SeePointsButton {
            get {
                return ResourceManager.GetString("AirMiles_SeePointsButton", resourceCulture);
            }
        }
        
        public static string AppSettings_Language {
            get {
                return ResourceManager.GetString("AppSettings_Language", resourceCulture);
            }
        }
        
        public static string AppSettings_Title {
            get {
                return ResourceManager.GetString("AppSettings_Title", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_AirMiles_Benefit1 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_AirMiles_Benefit1", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_AirMiles_Benefit2 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_AirMiles_Benefit2", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_AirMiles_Benefit3 {
            get {
                return ResourceManager.GetString("BenefitsDrawer_AirMiles_Benefit3", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_AirMiles_CloseButton {
            get {
                return ResourceManager.GetString("BenefitsDrawer_AirMiles_CloseButton", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_AirMiles_DiscoverBenefits {
            get {
                return ResourceManager.GetString("BenefitsDrawer_AirMiles_DiscoverBenefits", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_ThunderBucks_Benefits_First {
            get {
                return ResourceManager.GetString("BenefitsDrawer_ThunderBucks_Benefits_First", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_ThunderBucks_Benefits_Second {
            get {
                return ResourceManager.GetString("BenefitsDrawer_ThunderBucks_Benefits_Second", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_ThunderBucks_Benefits_Third {
            get {
                return ResourceManager.GetString("BenefitsDrawer_ThunderBucks_Benefits_Third", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_ThunderBucks_CloseButton {
            get {
                return ResourceManager.GetString("BenefitsDrawer_ThunderBucks_CloseButton", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_ThunderBucks_Details {
            get {
                return ResourceManager.GetString("BenefitsDrawer_ThunderBucks_Details", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_ThunderBucks_DiscoverBenefits {
            get {
                return ResourceManager.GetString("BenefitsDrawer_ThunderBucks_DiscoverBenefits", resourceCulture);
            }
        }
        
        public static string BenefitsDrawer_ThunderBucks_HowToRedeem {
            get {
                return ResourceManager.GetString("BenefitsDrawer_ThunderBucks_HowToRedeem", resourceCulture);
            }
        }
        
        public static string Button_Continue {
            get {
                return ResourceManager.GetString("Button_Continue", resourceCulture);
            }
        }
        
        public static string CardView_AirMiles_Balance {
            get {
                return ResourceManager.GetString("CardView_AirMiles_Balance", resourceCulture);
            }
        }
        
        public static string CardView_AirMiles_CashRewards {
            get {
                return ResourceManager.GetString("CardView_AirMiles_CashRewards", resourceCulture);
            }
        }
        
        public static string CardView_AirMiles_Conversion {
            get {
                return ResourceManager.GetString("CardView_AirMiles_Conversion", resourceCulture);
            }
        }
        
        public static string CardView_AirMiles_DisplayBalance {
            get {
                return ResourceManager.GetString("CardView_AirMiles_DisplayBalance", resourceCulture);
            }
        }
        
        public static string CardView_AirMiles_LogIn {
            get {
                return ResourceManager.GetString("CardView_AirMiles_LogIn", resourceCulture);
            }
        }
        
        public static string CardView_AirMiles_Title {
            get {
                return ResourceManager.GetString("CardView_AirMiles_Title", resourceCulture);
            }
        }
        
        public static string CardView_Dortevik_Balance {
            get {
                return ResourceManager.GetString("CardView_Dortevik_Balance", resourceCulture);
            }
        }
        
        public static string CardView_Dortevik_InRewards {
            get {
                return ResourceManager.GetString("CardView_Dortevik_InRewards", resourceCulture);
            }
        }
        
        public static string CardView_Dortevik_Title {
            get {
                return ResourceManager.GetString("CardView_Dortevik_Title", resourceCulture);
            }
        }
        
        public static string CardView_Other_CardTab {
            get {
                return ResourceManager.GetString("CardView_Other_CardTab", resourceCulture);
            }
        }
        
        public static string CardView_Other_RewardsTab {
            get {
                return ResourceManager.GetString("CardView_Other_RewardsTab", resourceCulture);
            }
        }
        
        public static string CardView_Other_ScanCardInstruction {
            get {
                return ResourceManager.GetString("CardView_Other_ScanCardInstruction", resourceCulture);
            }
        }
        
        public static string CardView_Other_Title {
            get {
                return ResourceManager.GetString("CardView_Other_Title", resourceCulture);
            }
        }
        
        public static string CardView_SansDortevik_Title {
            get {
                return ResourceManager.GetString("CardView_SansDortevik_Title", resourceCulture);
            }
        }
        
        public static string CardView_ThunderBucks_Rewards {
            get {
                return ResourceManager.GetString("CardView_ThunderBucks_Rewards", resourceCulture);
            }
        }
        
        public static string CardView_ThunderBucks_ThunderBucksToValrolia {
            get {
                return ResourceManager.GetString("CardView_ThunderBucks_ThunderBucksToValrolia", resourceCulture);
            }
        }
        
        public static string ConfirmationCardLinkPage_EnrollmentCompleteDortevik {
            get {
                return ResourceManager.GetString("ConfirmationCardLinkPage_EnrollmentCompleteDortevik", resourceCulture);
            }
        }
        
        public static string ConfirmationCardPage_AboutTheProgram {
            get {
                return ResourceManager.GetString("ConfirmationCardPage_AboutTheProgram", resourceCulture);
            }
        }
        
        public static string ConfirmationCardPage_BenefitsTitle {
            get {
                return ResourceManager.GetString("ConfirmationCardPage_BenefitsTitle", resourceCulture);
            }
        }
        
        public static string ConfirmationCardPage_CardLinkedToAccount {
            get {
                return ResourceManager.GetString("ConfirmationCardPage_CardLinkedToAccount", resourceCulture);
            }
        }
        
        public static string ConfirmationCardPage_Congratulations {
            get {
                return ResourceManager.GetString("ConfirmationCardPage_Congratulations", resourceCulture);
            }
        }
        
        public static string ConfirmationCardPage_Instructions {
            get {
                return ResourceManager.GetString("ConfirmationCardPage_Instructions", resourceCulture);
            }
        }
        
        public static string ConfirmationCardPage_Point1 {
            get {
                return ResourceManager.GetString("ConfirmationCardPage_Point1", resourceCulture);
            }
        }
        
        public static string ConfirmationCardPage_Point2 {
            get {
                return ResourceManager.GetString("ConfirmationCardPage_Point2", resourceCulture);
            }
        }
        
        public static string ConfirmationCardPage_Point3 {
            get {
                return ResourceManager.GetString("ConfirmationCardPage_Point3", resourceCulture);
            }
        }
        
        public static string ConfirmationCardPage_SeeMyOffers {
            get {
                return ResourceManager.GetString("ConfirmationCardPage_SeeMyOffers", resourceCulture);
            }
        }
        
        public static string CouponsInformation_ThunderBucks_Description {
            get {
                return ResourceManager.GetString("CouponsInformation_ThunderBucks_Description", resourceCulture);
            }
        }
        
        public static string CouponsInformation_ThunderBucks_Title {
            get {
                return ResourceManager.GetString("CouponsInformation_ThunderBucks_Title", resourceCulture);
            }
        }
        
        public static string DeleteAccount_ConfirmButton {
            get {
                return ResourceManager.GetString("DeleteAccount_ConfirmButton", resourceCulture);
            }
        }
        
        public static string DeleteAccount_ConfirmQuestion {
            get {
                return ResourceManager.GetString("DeleteAccount_ConfirmQuestion", resourceCulture);
            }
        }
        
        public static string DeleteAccount_DeleteButton {
            get {
                return ResourceManager.GetString("DeleteAccount_DeleteButton", resourceCulture);
            }
        }
        
        public static string DeleteAccount_DeleteConfirmMessage {
            get {
                return ResourceManager.GetString("DeleteAccount_DeleteConfirmMessage", resourceCulture);
            }
        }
        
        public static string DeleteAccount_HeaderLabel {
            get {
                return ResourceManager.GetString("DeleteAccount_HeaderLabel", resourceCulture);
            }
        }
        
        public static string DeleteAccount_InfoDrawer_Content {
            get {
                return ResourceManager.GetString("DeleteAccount_InfoDrawer_Content", resourceCulture);
            }
        }
        
        public static string DeleteAccount_InfoDrawer_GotIt {
            get {
                return ResourceManager.GetString("DeleteAccount_InfoDrawer_GotIt", resourceCulture);
            }
        }
        
        public static string DeleteAccount_InfoDrawer_Title {
            get {
                return ResourceManager.GetString("DeleteAccount_InfoDrawer_Title", resourceCulture);
            }
        }
        
        public static string DeleteAccount_InformationFooter {
            get {
                return ResourceManager.GetString("DeleteAccount_InformationFooter", resourceCulture);
            }
        }
        
        public static string DeleteAccount_ValroliaAccountConfirmCheck {
            get {
                return ResourceManager.GetString("DeleteAccount_ValroliaAccountConfirmCheck", resourceCulture);
            }
        }
        
        public static string DeleteAccount_ValroliaAccountConfirmMessage1 {
            get {
                return ResourceManager.GetString("DeleteAccount_ValroliaAccountConfirmMessage1", resourceCulture);
            }
        }
        
        public static string DeleteAccount_ValroliaAccountConfirmMessage2 {
            get {
                return ResourceManager.GetString("DeleteAccount_ValroliaAccountConfirmMessage2", resourceCulture);
            }
        }
        
        public static string Ereceipt_Description {
            get {
                return ResourceManager.GetString("Ereceipt_Description", resourceCulture);
            }
        }
        
        public static string Ereceipt_EditAddressAndPhoneNumbers {
            get {
                return ResourceManager.GetString("Ereceipt_EditAddressAndPhoneNumbers", resourceCulture);
            }
        }
        
        public static string Ereceipt_DortevikRewardChequeAddress_Subtitle {
            get {
                return ResourceManager.GetString("Ereceipt_DortevikRewardChequeAddress_Subtitle", resourceCulture);
            }
        }
        
        public static string Ereceipt_NotAvailable {
            get {
                return ResourceManager.GetString("Ereceipt_NotAvailable", resourceCulture);
            }
        }
        
        public static string Ereceipt_SavePreferences {
            get {
                return ResourceManager.GetString("Ereceipt_SavePreferences", resourceCulture);
            }
        }
        
        public static string Ereceipt_SavePreferences_Confirmation {
            get {
                return ResourceManager.GetString("Ereceipt_SavePreferences_Confirmation", resourceCulture);
            }
        }
        
        public static string Ereceipt_SavePreferences_Confirmation_No {
            get {
                return ResourceManager.GetString("Ereceipt_SavePreferences_Confirmation_No", resourceCulture);
            }
        }
        
        public static string Ereceipt_SavePreferences_Confirmation_Yes {
            get {
                return ResourceManager.GetString("Ereceipt_SavePreferences_Confirmation_Yes", resourceCulture);
            }
        }
        
        public static string Ereceipt_Title {
            get {
                return ResourceManager.GetString("Ereceipt_Title", resourceCulture);
            }
        }
        
        public static string Faq_Url {
            get {
                return ResourceManager.GetString("Faq_Url", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_GetCard_Button {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_GetCard_Button", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_GetCard_Description {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_GetCard_Description", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_GetCard_Title {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_GetCard_Title", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_Header {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_Header", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_LinkCard_Button {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_LinkCard_Button", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_LinkCard_Description {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_LinkCard_Description", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_LinkCard_Title {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_LinkCard_Title", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_NotInterested_Button {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_NotInterested_Button", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_NotInterested_Description {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_NotInterested_Description", resourceCulture);
            }
        }
        
        public static string JoinProgram_AirMiles_NotInterested_Title {
            get {
                return ResourceManager.GetString("JoinProgram_AirMiles_NotInterested_Title", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_GetCard_Button {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_GetCard_Button", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_GetCard_Description {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_GetCard_Description", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_GetCard_Title {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_GetCard_Title", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_Header {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_Header", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_Header_Step_2 {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_Header_Step_2", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_LinkCard_Button {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_LinkCard_Button", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_LinkCard_Description {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_LinkCard_Description", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_LinkCard_Title {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_LinkCard_Title", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_NotInterested_Button {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_NotInterested_Button", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_NotInterested_Description {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_NotInterested_Description", resourceCulture);
            }
        }
        
        public static string JoinProgram_Dortevik_NotInterested_Title {
            get {
                return ResourceManager.GetString("JoinProgram_Dortevik_NotInterested_Title", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_GetCard_Button {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_GetCard_Button", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_GetCard_Description {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_GetCard_Description", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_GetCard_Title {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_GetCard_Title", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_Header {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_Header", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_LinkCard_Button {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_LinkCard_Button", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_LinkCard_Description {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_LinkCard_Description", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_LinkCard_Title {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_LinkCard_Title", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_NotInterested_Button {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_NotInterested_Button", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_NotInterested_Description {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_NotInterested_Description", resourceCulture);
            }
        }
        
        public static string JoinProgram_ThunderBucks_NotInterested_Title {
            get {
                return ResourceManager.GetString("JoinProgram_ThunderBucks_NotInterested_Title", resourceCulture);
            }
        }
        
        public static string LanguageConfirmAlert_Cancel {
            get {
                return ResourceManager.GetString("LanguageConfirmAlert_Cancel", resourceCulture);
            }
        }
        
        public static string LanguageConfirmAlert_Message {
            get {
                return ResourceManager.GetString("LanguageConfirmAlert_Message", resourceCulture);
            }
        }
        
        public static string LanguageConfirmAlert_Restart {
            get {
                return ResourceManager.GetString("LanguageConfirmAlert_Restart", resourceCulture);
            }
        }
        
        public static string LegalMentions_Accessibility {
            get {
                return ResourceManager.GetString("LegalMentions_Accessibility", resourceCulture);
            }
        }
        
        public static string LegalMentions_Cookies {
            get {
                return ResourceManager.GetString("LegalMentions_Cookies", resourceCulture);
            }
        }
        
        public static string LegalMentions_OnlineGrocery {
            get {
                return ResourceManager.GetString("LegalMentions_OnlineGrocery", resourceCulture);
            }
        }
        
        public static string LegalMentions_Privacy {
            get {
                return ResourceManager.GetString("LegalMentions_Privacy", resourceCulture);
            }
        }
        
        public static string LegalMentions_Subtitle {
            get {
                return ResourceManager.GetString("LegalMentions_Subtitle", resourceCulture);
            }
        }
        
        public static string LegalMentions_TermsOfUse {
            get {
                return ResourceManager.GetString("LegalMentions_TermsOfUse", resourceCulture);
            }
        }
        
        public static string LegalMentions_Title {
            get {
                return ResourceManager.GetString("LegalMentions_Title", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_AirMiles_AirMilesCashRewards {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_AirMiles_AirMilesCashRewards", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_AirMiles_AlreadyHaveCard {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_AirMiles_AlreadyHaveCard", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_AirMiles_DiscoverBenefits {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_AirMiles_DiscoverBenefits", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_AirMiles_GetCard {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_AirMiles_GetCard", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_AirMiles_JoinProgram_Part1 {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_AirMiles_JoinProgram_Part1", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_AirMiles_JoinProgram_Part2 {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_AirMiles_JoinProgram_Part2", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_AirMiles_JoinProgram_Part3 {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_AirMiles_JoinProgram_Part3", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_Anonymous_CreateAccountButton {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_Anonymous_CreateAccountButton", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_Anonymous_Login_Line1 {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_Anonymous_Login_Line1", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_Anonymous_Login_Line3 {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_Anonymous_Login_Line3", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_Anonymous_LoginButton {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_Anonymous_LoginButton", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_Dortevik_HowDoesItWork {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_Dortevik_HowDoesItWork", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_ThunderBucks_AlreadyHaveCard {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_ThunderBucks_AlreadyHaveCard", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_ThunderBucks_DiscoverBenefits {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_ThunderBucks_DiscoverBenefits", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_ThunderBucks_EarnPoints {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_ThunderBucks_EarnPoints", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_ThunderBucks_FindStore {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_ThunderBucks_FindStore", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_ThunderBucks_JoinProgram_Part1 {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_ThunderBucks_JoinProgram_Part1", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_ThunderBucks_JoinProgram_Part2 {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_ThunderBucks_JoinProgram_Part2", resourceCulture);
            }
        }
        
        public static string LoyaltyDashboard_ThunderBucks_JoinProgram_Part3 {
            get {
                return ResourceManager.GetString("LoyaltyDashboard_ThunderBucks_JoinProgram_Part3", resourceCulture);
            }
        }
        
        public static string ManageCardView_ThunderBucks_RemoveCard {
            get {
                return ResourceManager.GetString("ManageCardView_ThunderBucks_RemoveCard", resourceCulture);
            }
        }
        
        public static string ManageMyCard_AirMiles_CardNumber {
            get {
                return ResourceManager.GetString("ManageMyCard_AirMiles_CardNumber", resourceCulture);
            }
        }
        
        public static string ManageMyCard_AirMiles_Dialog_Accept {
            get {
                return ResourceManager.GetString("ManageMyCard_AirMiles_Dialog_Accept", resourceCulture);
            }
        }
        
        public static string ManageMyCard_AirMiles_Dialog_Cancel {
            get {
                return ResourceManager.GetString("ManageMyCard_AirMiles_Dialog_Cancel", resourceCulture);
            }
        }
        
        public static string ManageMyCard_AirMiles_Dialog_Message {
            get {
                return ResourceManager.GetString("ManageMyCard_AirMiles_Dialog_Message", resourceCulture);
            }
        }
        
        public static string ManageMyCard_AirMiles_Dialog_Title {
            get {
                return ResourceManager.GetString("ManageMyCard_AirMiles_Dialog_Title", resourceCulture);
            }
        }
        
        public static string ManageMyCard_AirMiles_RemoveCard {
            get {
                return ResourceManager.GetString("ManageMyCard_AirMiles_RemoveCard", resourceCulture);
            }
        }
        
        public static string ManageMyCard_AirMiles_Title {
            get {
                return ResourceManager.GetString("ManageMyCard_AirMiles_Title", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_ActivationDate {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_ActivationDate", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_AddCard {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_AddCard", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_CardNumber {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_CardNumber", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_DeactivateCard {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_DeactivateCard", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_DeactivateCard_Description {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_DeactivateCard_Description", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_DeactivateCard_Description_LastCard {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_DeactivateCard_Description_LastCard", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_Declare_DamagedOrOther {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_Declare_DamagedOrOther", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_Declare_LostOrStolen {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_Declare_LostOrStolen", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_DeclareCard {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_DeclareCard", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_DeclareLost {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_DeclareLost", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_FAQ {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_FAQ", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_Next {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_Next", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_Note {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_Note", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_PrimaryCardConfirmCheck {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_PrimaryCardConfirmCheck", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_PrimaryCardConfirmMessage {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_PrimaryCardConfirmMessage", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_ScanCard {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_ScanCard", resourceCulture);
            }
        }
        
        public static string ManageMyCard_Dortevik_Title {
            get {
                return ResourceManager.GetString("ManageMyCard_Dortevik_Title", resourceCulture);
            }
        }
        
        public static string ManageMyCard_SansDortevik_ActivationDate {
            get {
                return ResourceManager.GetString("ManageMyCard_SansDortevik_ActivationDate", resourceCulture);
            }
        }
        
        public static string ManageMyCard_SansDortevik_CardNumber {
            get {
                return ResourceManager.GetString("ManageMyCard_SansDortevik_CardNumber", resourceCulture);
            }
        }
        
        public static string ManageMyCard_SansDortevik_ScanCard {
            get {
                return ResourceManager.GetString("ManageMyCard_SansDortevik_ScanCard", resourceCulture);
            }
        }
        
        public static string ManageMyCard_SansDortevik_Title {
            get {
                return ResourceManager.GetString("ManageMyCard_SansDortevik_Title", resourceCulture);
            }
        }
        
        public static string ManageMyCard_ThunderBucks_CardNumber {
            get {
                return ResourceManager.GetString("ManageMyCard_ThunderBucks_CardNumber", resourceCulture);
            }
        }
        
        public static string ManageMyCard_ThunderBucks_RemoveCardAlert_Accept {
            get {
                return ResourceManager.GetString("ManageMyCard_ThunderBucks_RemoveCardAlert_Accept", resourceCulture);
            }
        }
        
        public static string ManageMyCard_ThunderBucks_RemoveCardAlert_Cancel {
            get {
                return ResourceManager.GetString("ManageMyCard_ThunderBucks_RemoveCardAlert_Cancel", resourceCulture);
            }
        }
        
        public static string ManageMyCard_ThunderBucks_RemoveCardAlert_Message {
            get {
                return ResourceManager.GetString("ManageMyCard_ThunderBucks_RemoveCardAlert_Message", resourceCulture);
            }
        }
        
        public static string ManageMyCard_ThunderBucks_RemoveCardAlert_Title {
            get {
                return ResourceManager.GetString("ManageMyCard_ThunderBucks_RemoveCardAlert_Title", resourceCulture);
            }
        }
        
        public static string ManageMyCard_ThunderBucks_Title {
            get {
                return ResourceManager.GetString("ManageMyCard_ThunderBucks_Title", resourceCulture);
            }
        }
        
        public static string Order_ModifyMyOrder {
            get {
                return ResourceManager.GetString("Order_ModifyMyOrder", resourceCulture);
            }
        }
        
        public static string Order_Reorder {
            get {
                return ResourceManager.GetString("Order_Reorder", resourceCulture);
            }
        }
        
        public static string OrderHistory_Detailed {
            get {
                return ResourceManager.GetString("OrderHistory_Detailed", resourceCulture);
            }
        }
        
        public static string OrderHistory_None {
            get {
                return ResourceManager.GetString("OrderHistory_None", resourceCulture);
            }
        }
        
        public static string OrderHistory_Subtitle {
            get {
                return ResourceManager.GetString("OrderHistory_Subtitle", resourceCulture);
            }
        }
        
        public static string OrderHistory_Title {
            get {
                return ResourceManager.GetString("OrderHistory_Title", resourceCulture);
            }
        }
        
        public static string OrderHistory_YourOrders {
            get {
                return ResourceManager.GetString("OrderHistory_YourOrders", resourceCulture);
            }
        }
        
        public static string OrdersHistory_CompletedOrders {
            get {
                return ResourceManager.GetString("OrdersHistory_CompletedOrders", resourceCulture);
            }
        }
        
        public static string OrdersHistory_CurrentOrders {
            get {
                return ResourceManager.GetString("OrdersHistory_CurrentOrders", resourceCulture);
            }
        }
        
        public static string OrdersHistory_NoOrders {
            get {
                return ResourceManager.GetString("OrdersHistory_NoOrders", resourceCulture);
            }
        }
        
        public static string OrderStatus_Cancelled {
            get {
                return ResourceManager.GetString("OrderStatus_Cancelled", resourceCulture);
            }
        }
        
        public static string OrderStatus_Complete {
            get {
                return ResourceManager.GetString("OrderStatus_Complete", resourceCulture);
            }
        }
        
        public static string OrderStatus_InProgress {
            get {
                return ResourceManager.GetString("OrderStatus_InProgress", resourceCulture);
            }
        }
        
        public static string OrderStatus_PaymentDeclined {
            get {
                return ResourceManager.GetString("OrderStatus_PaymentDeclined", resourceCulture);
            }
        }
        
        public static string OrderStatus_PendingApproval {
            get {
                return ResourceManager.GetString("OrderStatus_PendingApproval", resourceCulture);
            }
        }
        
        public static string OrderStatus_Received {
            get {
                return ResourceManager.GetString("OrderStatus_Received", resourceCulture);
            }
        }
        
        public static string OrderStatus_Refunded {
            get {
                return ResourceManager.GetString("OrderStatus_Refunded", resourceCulture);
            }
        }
        
        public static string PointsCompleteHistory_ManageDigitalRewards_Subtitle {
            get {
                return ResourceManager.GetString("PointsCompleteHistory_ManageDigitalRewards_Subtitle", resourceCulture);
            }
        }
        
        public static string PointsCompleteHistory_ManageDigitalRewards_Title {
            get {
                return ResourceManager.GetString("PointsCompleteHistory_ManageDigitalRewards_Title", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_ContactInfo {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_ContactInfo", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_DeleteMyAccount {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_DeleteMyAccount", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_DeliveryAddress {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_DeliveryAddress", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_EditAddressAndPhoneNumbers {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_EditAddressAndPhoneNumbers", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_Ereceipts {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_Ereceipts", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_Ereceipts_Description {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_Ereceipts_Description", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_InStoreShopping {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_InStoreShopping", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_LogOut {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_LogOut", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_LoyaltyAddress {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_LoyaltyAddress", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_MyEmail {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_MyEmail", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_MyLogin {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_MyLogin", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_MyPassword {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_MyPassword", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_NewslettersAndSurvey {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_NewslettersAndSurvey", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_OnlineGroceries {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_OnlineGroceries", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_PaymentMethods {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_PaymentMethods", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_Preferences {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_Preferences", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_PreferredStore {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_PreferredStore", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_PreferredStore_Description {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_PreferredStore_Description", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_ProductSubstitutions {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_ProductSubstitutions", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_Title {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_Title", resourceCulture);
            }
        }
        
        public static string ProfileAndPreferences_UnlimitedDelivery {
            get {
                return ResourceManager.GetString("ProfileAndPreferences_UnlimitedDelivery", resourceCulture);
            }
        }
        
        public static string RbcIncitativeCard_Button {
            get {
                return ResourceManager.GetString("RbcIncitativeCard_Button", resourceCulture);
            }
        }
        
        public static string RbcIncitativeCard_Message {
            get {
                return ResourceManager.GetString("RbcIncitativeCard_Message", resourceCulture);
            }
        }
        
        public static string ScanCardCodeBarView_Button {
            get {
                return ResourceManager.GetString("ScanCardCodeBarView_Button", resourceCulture);
            }
        }
        
        public static string ScanCardCodeBarView_Header {
            get {
                return ResourceManager.GetString("ScanCardCodeBarView_Header", resourceCulture);
            }
        }
        
        public static string ScanCardCodeBarView_Title {
            get {
                return ResourceManager.GetString("ScanCardCodeBarView_Title", resourceCulture);
            }
        }
        
        public static string SeeAlsoAll_Title {
            get {
                return ResourceManager.GetString("SeeAlsoAll_Title", resourceCulture);
            }
        }
        
        public static string Settings_AccountSettings {
            get {
                return ResourceManager.GetString("Settings_AccountSettings", resourceCulture);
            }
        }
        
        public static string Settings_AccountSettings_Description {
            get {
                return ResourceManager.GetString("Settings_AccountSettings_Description", resourceCulture);
            }
        }
        
        public static string Settings_FavoriteStore {
            get {
                return ResourceManager.GetString("Settings_FavoriteStore", resourceCulture);
            }
        }
        
        public static string Settings_Legal {
            get {
                return ResourceManager.GetString("Settings_Legal", resourceCulture);
            }
        }
        
        public static string Settings_Legal_Description {
            get {
                return ResourceManager.GetString("Settings_Legal_Description", resourceCulture);
            }
        }
        
        public static string Settings_ManageAirMilesCard {
            get {
                return ResourceManager.GetString("Settings_ManageAirMilesCard", resourceCulture);
            }
        }
        
        public static string Settings_ManageMyCard {
            get {
                return ResourceManager.GetString("Settings_ManageMyCard", resourceCulture);
            }
        }
        
        public static string Settings_ManageMyCard_Description {
            get {
                return ResourceManager.GetString("Settings_ManageMyCard_Description", resourceCulture);
            }
        }
        
        public static string Settings_ManageMyDortevikCard {
            get {
                return ResourceManager.GetString("Settings_ManageMyDortevikCard", resourceCulture);
            }
        }
        
        public static string Settings_ManageMyDortevikCard_Description {
            get {
                return ResourceManager.GetString("Settings_ManageMyDortevikCard_Description", resourceCulture);
            }
        }
        
        public static string Settings_ManageMySansDortevikCard {
            get {
                return ResourceManager.GetString("Settings_ManageMySansDortevikCard", resourceCulture);
            }
        }
        
        public static string Settings_ManageMySansDortevikCard_Description {
            get {
                return ResourceManager.GetString("Settings_ManageMySansDortevikCard_Description", resourceCulture);
            }
        }
        
        public static string Settings_ManageYourAccount {
            get {
                return ResourceManager.GetString("Settings_ManageYourAccount", resourceCulture);
            }
        }
        
        public static string Settings_ProfileAndPreferences {
            get {
                return ResourceManager.GetString("Settings_ProfileAndPreferences", resourceCulture);
            }
        }
        
        public static string Settings_ProfileAndPreferences_Description {
            get {
                return ResourceManager.GetString("Settings_ProfileAndPreferences_Description", resourceCulture);
            }
        }
        
        public static string Store_24h {
            get {
                return ResourceManager.GetString("Store_24h", resourceCulture);
            }
        }
        
        public static string Store_Closed {
            get {
                return ResourceManager.GetString("Store_Closed", resourceCulture);
            }
        }
        
        public static string Store_ClosesAtTime {
            get {
                return ResourceManager.GetString("Store_ClosesAtTime", resourceCulture);
            }
        }
        
        public static string Store_Open {
            get {
                return ResourceManager.GetString("Store_Open", resourceCulture);
            }
        }
        
        public static string Store_OpensAtTimeOnDay {
            get {
                return ResourceManager.GetString("Store_OpensAtTimeOnDay", resourceCulture);
            }
        }
        
        public static string StoreDetails_CallMyStoreButton {
            get {
                return ResourceManager.GetString("StoreDetails_CallMyStoreButton", resourceCulture);
            }
        }
        
        public static string StoreDetails_GetDirectionsButton {
            get {
                return ResourceManager.GetString("StoreDetails_GetDirectionsButton", resourceCulture);
            }
        }
        
        public static string StoreDetails_PharmacyOpeningHours {
            get {
                return ResourceManager.GetString("StoreDetails_PharmacyOpeningHours", resourceCulture);
            }
        }
        
        public static string StoreDetails_SaveAsFavStore {
            get {
                return ResourceManager.GetString("StoreDetails_SaveAsFavStore", resourceCulture);
            }
        }
        
        public static string StoreDetails_Schedule {
            get {
                return ResourceManager.GetString("StoreDetails_Schedule", resourceCulture);
            }
        }
        
        public static string StoreDetails_SelectAsFavStore {
            get {
                return ResourceManager.GetString("StoreDetails_SelectAsFavStore", resourceCulture);
            }
        }
        
        public static string StoreDetails_SelectButton {
            get {
                return ResourceManager.GetString("StoreDetails_SelectButton", resourceCulture);
            }
        }
        
        public static string StoreDetails_Services {
            get {
                return ResourceManager.GetString("StoreDetails_Services", resourceCulture);
            }
        }
        
        public static string StoreDetails_StoreIsFavorite {
            get {
                return ResourceManager.GetString("StoreDetails_StoreIsFavorite", resourceCulture);
            }
        }
        
        public static string StoreDetails_StoreOpeningHours {
            get {
                return ResourceManager.GetString("StoreDetails_StoreOpeningHours", resourceCulture);
            }
        }
        
        public static string StoreSelectionPage_SearchPlaceholder {
            get {
                return ResourceManager.GetString("StoreSelectionPage_SearchPlaceholder", resourceCulture);
            }
        }
        
        public static string StoreSelectionPage_Title {
            get {
                return ResourceManager.GetString("StoreSelectionPage_Title", resourceCulture);
            }
        }
        
        public static string StoreSelectionPage_Title_Selected {
            get {
                return ResourceManager.GetString("StoreSelectionPage_Title_Selected", resourceCulture);
            }
        }
        
        public static string ViewAlsoSubmenu_Link {
            get {
                return ResourceManager.GetString("ViewAlsoSubmenu_Link", resourceCulture);
            }
        }
        
        public static string ViewAlsoSubmenu_Title {
            get {
                return ResourceManager.GetString("ViewAlsoSubmenu_Title", resourceCulture);
            }
        }
    }
}
