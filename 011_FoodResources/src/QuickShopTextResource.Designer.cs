namespace Food.Resources {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class QuickShopTextResource {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal QuickShopTextResource() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Food.Resources.QuickShopTextResource", typeof(QuickShopTextResource).Assembly);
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
        
        public static string Anonymous_Benefits {
            get {
                return ResourceManager.GetString("Anonymous_Benefits", resourceCulture);
            }
        }
        
        public static string Anonymous_CreateAnAccount_Button {
            get {
                return ResourceManager.GetString("Anonymous_CreateAnAccount_Button", resourceCulture);
            }
        }
        
        public static string Anonymous_LearnMore {
            get {
                return ResourceManager.GetString("Anonymous_LearnMore", resourceCulture);
            }
        }
        
        public static string Anonymous_LogIn_Button {
            get {
                return ResourceManager.GetString("Anonymous_LogIn_Button", resourceCulture);
            }
        }
        
        public static string Anonymous_LogIn_Title {
            get {
                return ResourceManager.GetString("Anonymous_LogIn_Title", resourceCulture);
            }
        }
        
        public static string Connected_Favourites_AddToCart {
            get {
                return ResourceManager.GetString("Connected_Favourites_AddToCart", resourceCulture);
            }
        }
        
        public static string Connected_Favourites_AllMyFavourites {
            get {
                return ResourceManager.GetString("Connected_Favourites_AllMyFavourites", resourceCulture);
            }
        }
        
        public static string Connected_Favourites_Export {
            get {
                return ResourceManager.GetString("Connected_Favourites_Export", resourceCulture);
            }
        }
        
        public static string Connected_Favourites_ExportGroceryList {
            get {
                return ResourceManager.GetString("Connected_Favourites_ExportGroceryList", resourceCulture);
            }
        }
        
        public static string Connected_Favourites_MySelectedFavourites {
            get {
                return ResourceManager.GetString("Connected_Favourites_MySelectedFavourites", resourceCulture);
            }
        }
        
        public static string Connected_Favourites_SelectAll {
            get {
                return ResourceManager.GetString("Connected_Favourites_SelectAll", resourceCulture);
            }
        }
        
        public static string Connected_NoFavourites_Description {
            get {
                return ResourceManager.GetString("Connected_NoFavourites_Description", resourceCulture);
            }
        }
        
        public static string Connected_NoFavourites_Title {
            get {
                return ResourceManager.GetString("Connected_NoFavourites_Title", resourceCulture);
            }
        }
        
        public static string Connected_NoPreviousOrders_Description {
            get {
                return ResourceManager.GetString("Connected_NoPreviousOrders_Description", resourceCulture);
            }
        }
        
        public static string Connected_NoPreviousOrders_Title {
            get {
                return ResourceManager.GetString("Connected_NoPreviousOrders_Title", resourceCulture);
            }
        }
        
        public static string Connected_NoUsuals_Description {
            get {
                return ResourceManager.GetString("Connected_NoUsuals_Description", resourceCulture);
            }
        }
        
        public static string Connected_NoUsuals_Title {
            get {
                return ResourceManager.GetString("Connected_NoUsuals_Title", resourceCulture);
            }
        }
        
        public static string Connected_PreviousOrders_AllTransactions {
            get {
                return ResourceManager.GetString("Connected_PreviousOrders_AllTransactions", resourceCulture);
            }
        }
        
        public static string Connected_PreviousOrders_MyOrders {
            get {
                return ResourceManager.GetString("Connected_PreviousOrders_MyOrders", resourceCulture);
            }
        }
        
        public static string Connected_PreviousOrders_ShowMore {
            get {
                return ResourceManager.GetString("Connected_PreviousOrders_ShowMore", resourceCulture);
            }
        }
        
        public static string Connected_PreviousOrders_Title {
            get {
                return ResourceManager.GetString("Connected_PreviousOrders_Title", resourceCulture);
            }
        }
        
        public static string Connected_StartShopping {
            get {
                return ResourceManager.GetString("Connected_StartShopping", resourceCulture);
            }
        }
        
        public static string Connected_Tab_MyFavourites {
            get {
                return ResourceManager.GetString("Connected_Tab_MyFavourites", resourceCulture);
            }
        }
        
        public static string Connected_Tab_MyUsuals {
            get {
                return ResourceManager.GetString("Connected_Tab_MyUsuals", resourceCulture);
            }
        }
        
        public static string Connected_Tab_PreviousPurchases {
            get {
                return ResourceManager.GetString("Connected_Tab_PreviousPurchases", resourceCulture);
            }
        }
        
        public static string ExportProductList_MyFavourites {
            get {
                return ResourceManager.GetString("ExportProductList_MyFavourites", resourceCulture);
            }
        }
        
        public static string ExportProductList_MySelectedFavourites {
            get {
                return ResourceManager.GetString("ExportProductList_MySelectedFavourites", resourceCulture);
            }
        }
        
        public static string ExportProductList_Quantity {
            get {
                return ResourceManager.GetString("ExportProductList_Quantity", resourceCulture);
            }
        }
    }
}
