namespace Food.Resources.Texts.Generic {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class GenericTextResource_BranoZo {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal GenericTextResource_BranoZo() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Food.Resources.Texts.Generic.GenericTextResource_BranoZo", typeof(GenericTextResource_BranoZo).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }

        public static string Biometrics_Authenticate_Reason {
            get {
                return ResourceManager.GetString("Biometrics_Authenticate_Reason", resourceCulture);
            }
        }
        
        public static string Biometrics_Authenticate_Title {
            get {
                return ResourceManager.GetString("Biometrics_Authenticate_Title", resourceCulture);
            }
        }
        
        public static string Biometrics_Platform_Android_Face {
            get {
                return ResourceManager.GetString("Biometrics_Platform_Android_Face", resourceCulture);
            }
        }
        
        public static string Biometrics_Platform_Android_Touch {
            get {
                return ResourceManager.GetString("Biometrics_Platform_Android_Touch", resourceCulture);
            }
        }
        
        public static string Biometrics_Platform_IOS_Face {
            get {
                return ResourceManager.GetString("Biometrics_Platform_IOS_Face", resourceCulture);
            }
        }
        
        public static string Biometrics_Platform_IOS_Touch {
            get {
                return ResourceManager.GetString("Biometrics_Platform_IOS_Touch", resourceCulture);
            }
        }
        
        public static string BiometricsAlreadyActiveDrawer_Close {
            get {
                return ResourceManager.GetString("BiometricsAlreadyActiveDrawer_Close", resourceCulture);
            }
        }
        
        public static string BiometricsAlreadyActiveDrawer_Description {
            get {
                return ResourceManager.GetString("BiometricsAlreadyActiveDrawer_Description", resourceCulture);
            }
        }
        
        public static string BiometricsOption_Action_Activated {
            get {
                return ResourceManager.GetString("BiometricsOption_Action_Activated", resourceCulture);
            }
        }
        
        public static string BiometricsOption_Action_Deactivated {
            get {
                return ResourceManager.GetString("BiometricsOption_Action_Deactivated", resourceCulture);
            }
        }
        
        public static string BiometricsOption_Description {
            get {
                return ResourceManager.GetString("BiometricsOption_Description", resourceCulture);
            }
        }
        
        public static string BiometricsOption_MessageActivation {
            get {
                return ResourceManager.GetString("BiometricsOption_MessageActivation", resourceCulture);
            }
        }
        
        public static string BiometricsOption_Title {
            get {
                return ResourceManager.GetString("BiometricsOption_Title", resourceCulture);
            }
        }
        
        public static string BiometricsPermissionRequiredDrawer_Cancel {
            get {
                return ResourceManager.GetString("BiometricsPermissionRequiredDrawer_Cancel", resourceCulture);
            }
        }
        
        public static string BiometricsPermissionRequiredDrawer_GoToSettings {
            get {
                return ResourceManager.GetString("BiometricsPermissionRequiredDrawer_GoToSettings", resourceCulture);
            }
        }
        
        public static string BiometricsPermissionRequiredDrawer_MessageActivation {
            get {
                return ResourceManager.GetString("BiometricsPermissionRequiredDrawer_MessageActivation", resourceCulture);
            }
        }
        
        public static string ConnectivityRetreived_Message {
            get {
                return ResourceManager.GetString("ConnectivityRetreived_Message", resourceCulture);
            }
        }
        
        public static string ConnectivityRetreived_Title {
            get {
                return ResourceManager.GetString("ConnectivityRetreived_Title", resourceCulture);
            }
        }
        
        public static string DateFormat_AMDesignator {
            get {
                return ResourceManager.GetString("DateFormat_AMDesignator", resourceCulture);
            }
        }
        
        public static string DateFormat_FullDateWithDayOfTheWeek {
            get {
                return ResourceManager.GetString("DateFormat_FullDateWithDayOfTheWeek", resourceCulture);
            }
        }
        
        public static string DateFormat_FullMonthDayAndYear {
            get {
                return ResourceManager.GetString("DateFormat_FullMonthDayAndYear", resourceCulture);
            }
        }
        
        public static string DateFormat_HourOnly {
            get {
                return ResourceManager.GetString("DateFormat_HourOnly", resourceCulture);
            }
        }
        
        public static string DateFormat_MonthAndDay {
            get {
                return ResourceManager.GetString("DateFormat_MonthAndDay", resourceCulture);
            }
        }
        
        public static string DateFormat_MonthAndDayOfTheWeek {
            get {
                return ResourceManager.GetString("DateFormat_MonthAndDayOfTheWeek", resourceCulture);
            }
        }
        
        public static string DateFormat_PMDesignator {
            get {
                return ResourceManager.GetString("DateFormat_PMDesignator", resourceCulture);
            }
        }
        
        public static string DateFormat_Since {
            get {
                return ResourceManager.GetString("DateFormat_Since", resourceCulture);
            }
        }
        
        public static string DateFormat_Time {
            get {
                return ResourceManager.GetString("DateFormat_Time", resourceCulture);
            }
        }
        
        public static string DateFormat_TimeNoSpace {
            get {
                return ResourceManager.GetString("DateFormat_TimeNoSpace", resourceCulture);
            }
        }
        
        public static string DateFormat_TimeOnly {
            get {
                return ResourceManager.GetString("DateFormat_TimeOnly", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Friday {
            get {
                return ResourceManager.GetString("DayOfWeek_Friday", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Friday_inline {
            get {
                return ResourceManager.GetString("DayOfWeek_Friday_inline", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Monday {
            get {
                return ResourceManager.GetString("DayOfWeek_Monday", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Monday_inline {
            get {
                return ResourceManager.GetString("DayOfWeek_Monday_inline", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Saturday {
            get {
                return ResourceManager.GetString("DayOfWeek_Saturday", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Saturday_inline {
            get {
                return ResourceManager.GetString("DayOfWeek_Saturday_inline", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Sunday {
            get {
                return ResourceManager.GetString("DayOfWeek_Sunday", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Sunday_inline {
            get {
                return ResourceManager.GetString("DayOfWeek_Sunday_inline", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Thursday {
            get {
                return ResourceManager.GetString("DayOfWeek_Thursday", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Thursday_inline {
            get {
                return ResourceManager.GetString("DayOfWeek_Thursday_inline", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Tuesday {
            get {
                return ResourceManager.GetString("DayOfWeek_Tuesday", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Tuesday_inline {
            get {
                return ResourceManager.GetString("DayOfWeek_Tuesday_inline", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Wednesday {
            get {
                return ResourceManager.GetString("DayOfWeek_Wednesday", resourceCulture);
            }
        }
        
        public static string DayOfWeek_Wednesday_inline {
            get {
                return ResourceManager.GetString("DayOfWeek_Wednesday_inline", resourceCulture);
            }
        }
        
        public static string DebugView_FeaturesToggle {
            get {
                return ResourceManager.GetString("DebugView_FeaturesToggle", resourceCulture);
            }
        }
        
        public static string DebugView_Language {
            get {
                return ResourceManager.GetString("DebugView_Language", resourceCulture);
            }
        }
        
        public static string DebugView_Settings {
            get {
                return ResourceManager.GetString("DebugView_Settings", resourceCulture);
            }
        }
        
        public static string DeleteAccount_SsoUrlSuffix {
            get {
                return ResourceManager.GetString("DeleteAccount_SsoUrlSuffix", resourceCulture);
            }
        }
        
        public static string Error_Cancel {
            get {
                return ResourceManager.GetString("Error_Cancel", resourceCulture);
            }
        }
        
        public static string Error_Generic_Message {
            get {
                return ResourceManager.GetString("Error_Generic_Message", resourceCulture);
            }
        }
        
        public static string Error_Generic_Title {
            get {
                return ResourceManager.GetString("Error_Generic_Title", resourceCulture);
            }
        }
        
        public static string Error_Network_Message {
            get {
                return ResourceManager.GetString("Error_Network_Message", resourceCulture);
            }
        }
        
        public static string Error_Network_Title {
            get {
                return ResourceManager.GetString("Error_Network_Title", resourceCulture);
            }
        }
        
        public static string Error_NetworkUnavailable_Message {
            get {
                return ResourceManager.GetString("Error_NetworkUnavailable_Message", resourceCulture);
            }
        }
        
        public static string Error_SessionExpired_Message {
            get {
                return ResourceManager.GetString("Error_SessionExpired_Message", resourceCulture);
            }
        }
        
        public static string Error_TryAgain {
            get {
                return ResourceManager.GetString("Error_TryAgain", resourceCulture);
            }
        }
        
        public static string Error_WebView_Message {
            get {
                return ResourceManager.GetString("Error_WebView_Message", resourceCulture);
            }
        }
        
        public static string Error_WebView_Title {
            get {
                return ResourceManager.GetString("Error_WebView_Title", resourceCulture);
            }
        }
        
        public static string Language_English {
            get {
                return ResourceManager.GetString("Language_English", resourceCulture);
            }
        }
        
        public static string Language_French {
            get {
                return ResourceManager.GetString("Language_French", resourceCulture);
            }
        }
        
        public static string Language_System {
            get {
                return ResourceManager.GetString("Language_System", resourceCulture);
            }
        }
        
        public static string LoadingPage_MiddleSection_Bottom {
            get {
                return ResourceManager.GetString("LoadingPage_MiddleSection_Bottom", resourceCulture);
            }
        }
        
        public static string LoadingPage_MiddleSection_Top {
            get {
                return ResourceManager.GetString("LoadingPage_MiddleSection_Top", resourceCulture);
            }
        }
        
        public static string MaintenancePage_Subtitle {
            get {
                return ResourceManager.GetString("MaintenancePage_Subtitle", resourceCulture);
            }
        }
        
        public static string MaintenancePage_Subtitle2 {
            get {
                return ResourceManager.GetString("MaintenancePage_Subtitle2", resourceCulture);
            }
        }
        
        public static string MaintenancePage_Title {
            get {
                return ResourceManager.GetString("MaintenancePage_Title", resourceCulture);
            }
        }
        
        public static string MapTracking_LocationNotAvailable_Message {
            get {
                return ResourceManager.GetString("MapTracking_LocationNotAvailable_Message", resourceCulture);
            }
        }
        
        public static string MapTracking_LocationNotAvailable_Title {
            get {
                return ResourceManager.GetString("MapTracking_LocationNotAvailable_Title", resourceCulture);
            }
        }
        
        public static string MapTracking_Permission_Message {
            get {
                return ResourceManager.GetString("MapTracking_Permission_Message", resourceCulture);
            }
        }
        
        public static string MapTracking_Permission_Title {
            get {
                return ResourceManager.GetString("MapTracking_Permission_Title", resourceCulture);
            }
        }
        
        public static string Menu_Account {
            get {
                return ResourceManager.GetString("Menu_Account", resourceCulture);
            }
        }
        
        public static string Menu_Aisles {
            get {
                return ResourceManager.GetString("Menu_Aisles", resourceCulture);
            }
        }
        
        public static string Menu_Flyer {
            get {
                return ResourceManager.GetString("Menu_Flyer", resourceCulture);
            }
        }
        
        public static string Menu_Offers {
            get {
                return ResourceManager.GetString("Menu_Offers", resourceCulture);
            }
        }
        
        public static string Menu_QuickShop {
            get {
                return ResourceManager.GetString("Menu_QuickShop", resourceCulture);
            }
        }
        
        public static string Midnight {
            get {
                return ResourceManager.GetString("Midnight", resourceCulture);
            }
        }
        
        public static string NeedHelp {
            get {
                return ResourceManager.GetString("NeedHelp", resourceCulture);
            }
        }
        
        public static string NeedHelp_Url {
            get {
                return ResourceManager.GetString("NeedHelp_Url", resourceCulture);
            }
        }
        
        public static string Noon {
            get {
                return ResourceManager.GetString("Noon", resourceCulture);
            }
        }
        
        public static string Ok {
            get {
                return ResourceManager.GetString("Ok", resourceCulture);
            }
        }
        
        public static string PermissionExceptionExplanationPosition {
            get {
                return ResourceManager.GetString("PermissionExceptionExplanationPosition", resourceCulture);
            }
        }
        
        public static string PermissionExceptionTitlePosition {
            get {
                return ResourceManager.GetString("PermissionExceptionTitlePosition", resourceCulture);
            }
        }
        
        public static string Province_Alberta {
            get {
                return ResourceManager.GetString("Province_Alberta", resourceCulture);
            }
        }
        
        public static string Province_BritishColumbia {
            get {
                return ResourceManager.GetString("Province_BritishColumbia", resourceCulture);
            }
        }
        
        public static string Province_Manitoba {
            get {
                return ResourceManager.GetString("Province_Manitoba", resourceCulture);
            }
        }
        
        public static string Province_NewBrunswick {
            get {
                return ResourceManager.GetString("Province_NewBrunswick", resourceCulture);
            }
        }
        
        public static string Province_NewfoundlandAndLabrador {
            get {
                return ResourceManager.GetString("Province_NewfoundlandAndLabrador", resourceCulture);
            }
        }
        
        public static string Province_NorthwestTerritories {
            get {
                return ResourceManager.GetString("Province_NorthwestTerritories", resourceCulture);
            }
        }
        
        public static string Province_NovaScotia {
            get {
                return ResourceManager.GetString("Province_NovaScotia", resourceCulture);
            }
        }
        
        public static string Province_Nunavut {
            get {
                return ResourceManager.GetString("Province_Nunavut", resourceCulture);
            }
        }
        
        public static string Province_Ontario {
            get {
                return ResourceManager.GetString("Province_Ontario", resourceCulture);
            }
        }
        
        public static string Province_PrinceEdwardIsland {
            get {
                return ResourceManager.GetString("Province_PrinceEdwardIsland", resourceCulture);
            }
        }
        
        public static string Province_Quebec {
            get {
                return ResourceManager.GetString("Province_Quebec", resourceCulture);
            }
        }
        
        public static string Province_Saskatchewan {
            get {
                return ResourceManager.GetString("Province_Saskatchewan", resourceCulture);
            }
        }
        
        public static string Province_Unknown {
            get {
                return ResourceManager.GetString("Province_Unknown", resourceCulture);
            }
        }
        
        public static string Province_Yukon {
            get {
                return ResourceManager.GetString("Province_Yukon", resourceCulture);
            }
        }
        
        public static string ThisYear {
            get {
                return ResourceManager.GetString("ThisYear", resourceCulture);
            }
        }
        
        public static string UriPart_Accessibility {
            get {
                return ResourceManager.GetString("UriPart_Accessibility", resourceCulture);
            }
        }
        
        public static string UriPart_ConditionsOfUse {
            get {
                return ResourceManager.GetString("UriPart_ConditionsOfUse", resourceCulture);
            }
        }
        
        public static string UriPart_Cookies {
            get {
                return ResourceManager.GetString("UriPart_Cookies", resourceCulture);
            }
        }
        
        public static string UriPart_OnlineGroceryPolicy {
            get {
                return ResourceManager.GetString("UriPart_OnlineGroceryPolicy", resourceCulture);
            }
        }
        
        public static string UriPart_Privacy {
            get {
                return ResourceManager.GetString("UriPart_Privacy", resourceCulture);
            }
        }
        
        public static string Validation_MandatoryField {
            get {
                return ResourceManager.GetString("Validation_MandatoryField", resourceCulture);
            }
        }
        
        public static string Validation_Name_Alphanumeric {
            get {
                return ResourceManager.GetString("Validation_Name_Alphanumeric", resourceCulture);
            }
        }
        
        public static string Validation_NameTooLong {
            get {
                return ResourceManager.GetString("Validation_NameTooLong", resourceCulture);
            }
        }

        public static string DateFormat_CapAMDesignator {
            get {
                return ResourceManager.GetString("DateFormat_CapAMDesignator", resourceCulture);
            }
        }

        public static string DateFormat_CapPMDesignator {
            get {
                return ResourceManager.GetString("DateFormat_CapPMDesignator", resourceCulture);
            }
        }

        public static string DateFormat_OrderTimeSlot {
            get {
                return ResourceManager.GetString("DateFormat_OrderTimeSlot", resourceCulture);
            }
        }
    }
}
