namespace Food.Resources.Texts.Aisles {
    /// <summary>
    ///    Une classe de ressource fortement typée destinée, entre autres, à effectuer des recherches localisées sur les chaînes.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class AislesTextResource_SyveLin {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal AislesTextResource_SyveLin() {
        }
        
        /// <summary>
        ///    Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Food.Resources.Texts.Aisles.AislesTextResource_SyveLin", typeof(AislesTextResource_SyveLin).Assembly);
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
        
        public static string AddToCart_MultipleErrors_DismissableNotification {
            get {
                return ResourceManager.GetString("AddToCart_MultipleErrors_DismissableNotification", resourceCulture);
            }
        }
        
        public static string AisleButton_ProductFinder {
            get {
                return ResourceManager.GetString("AisleButton_ProductFinder", resourceCulture);
            }
        }
        
        public static string AisleButton_ShopAll {
            get {
                return ResourceManager.GetString("AisleButton_ShopAll", resourceCulture);
            }
        }
        
        public static string BonusPointsBadge_Points {
            get {
                return ResourceManager.GetString("BonusPointsBadge_Points", resourceCulture);
            }
        }
        
        public static string OtherAisles {
            get {
                return ResourceManager.GetString("OtherAisles", resourceCulture);
            }
        }
        
        public static string PopularAisles {
            get {
                return ResourceManager.GetString("PopularAisles", resourceCulture);
            }
        }
        
        public static string Product_New {
            get {
                return ResourceManager.GetString("Product_New", resourceCulture);
            }
        }
        
        public static string ProductScan_ClearAll {
            get {
                return ResourceManager.GetString("ProductScan_ClearAll", resourceCulture);
            }
        }
        
        public static string ProductScan_Instructions {
            get {
                return ResourceManager.GetString("ProductScan_Instructions", resourceCulture);
            }
        }
        
        public static string ProductScan_NoProduct {
            get {
                return ResourceManager.GetString("ProductScan_NoProduct", resourceCulture);
            }
        }
        
        public static string ProductScan_NoProductInfo {
            get {
                return ResourceManager.GetString("ProductScan_NoProductInfo", resourceCulture);
            }
        }
        
        public static string ProductScan_RecentlyScanned {
            get {
                return ResourceManager.GetString("ProductScan_RecentlyScanned", resourceCulture);
            }
        }
        
        public static string ProductScan_Title {
            get {
                return ResourceManager.GetString("ProductScan_Title", resourceCulture);
            }
        }
        
        public static string ProductScanResultDrawer_ProductNotFoundText {
            get {
                return ResourceManager.GetString("ProductScanResultDrawer_ProductNotFoundText", resourceCulture);
            }
        }
        
        public static string ProductScanResultDrawer_ProductNotFoundTitle {
            get {
                return ResourceManager.GetString("ProductScanResultDrawer_ProductNotFoundTitle", resourceCulture);
            }
        }
        
        public static string ProductTile_NoOtherVarieties {
            get {
                return ResourceManager.GetString("ProductTile_NoOtherVarieties", resourceCulture);
            }
        }
        
        public static string ProductTile_NoOtherVarietiesInfo {
            get {
                return ResourceManager.GetString("ProductTile_NoOtherVarietiesInfo", resourceCulture);
            }
        }
        
        public static string ProductTile_OtherVarieties {
            get {
                return ResourceManager.GetString("ProductTile_OtherVarieties", resourceCulture);
            }
        }
        
        public static string ProductTile_OtherVarieties_Plural {
            get {
                return ResourceManager.GetString("ProductTile_OtherVarieties_Plural", resourceCulture);
            }
        }
        
        public static string ProductTile_OtherVarieties_Singular {
            get {
                return ResourceManager.GetString("ProductTile_OtherVarieties_Singular", resourceCulture);
            }
        }
        
        public static string ProductTile_Save {
            get {
                return ResourceManager.GetString("ProductTile_Save", resourceCulture);
            }
        }
        
        public static string SearchView_AllAisles {
            get {
                return ResourceManager.GetString("SearchView_AllAisles", resourceCulture);
            }
        }
        
        public static string SearchView_NoResults {
            get {
                return ResourceManager.GetString("SearchView_NoResults", resourceCulture);
            }
        }
        
        public static string SearchView_PopularSearches {
            get {
                return ResourceManager.GetString("SearchView_PopularSearches", resourceCulture);
            }
        }
        
        public static string SearchView_ScanProduct {
            get {
                return ResourceManager.GetString("SearchView_ScanProduct", resourceCulture);
            }
        }
        
        public static string SearchView_SearchBar_Cancel {
            get {
                return ResourceManager.GetString("SearchView_SearchBar_Cancel", resourceCulture);
            }
        }
        
        public static string SearchView_SearchBar_Placeholder {
            get {
                return ResourceManager.GetString("SearchView_SearchBar_Placeholder", resourceCulture);
            }
        }
        
        public static string SearchView_SeeAllResults {
            get {
                return ResourceManager.GetString("SearchView_SeeAllResults", resourceCulture);
            }
        }
        
        public static string SearchView_ShopByAisle {
            get {
                return ResourceManager.GetString("SearchView_ShopByAisle", resourceCulture);
            }
        }
        
        public static string SearchView_Suggestions {
            get {
                return ResourceManager.GetString("SearchView_Suggestions", resourceCulture);
            }
        }
        
        public static string WebviewUriPart_BeforeAisles {
            get {
                return ResourceManager.GetString("WebviewUriPart_BeforeAisles", resourceCulture);
            }
        }
    }
}
