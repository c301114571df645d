/*
 * Wraps one ProductModel as a bindable item for an offers product carousel. The constructor copies
 * or derives all display state from the model once: image, name parts, price sets keyed by Id,
 * options, messages and icon flags. It resolves the Quebec and Canada product icons against the
 * user's store province. The shown price follows SelectedOption through a lookup into the
 * price-set dictionary, and changing the option resets the insertion index and the quantity.
 * Quantity controls are forwarded to IncrementalInputModel, and GetTrackingInfo turns the current
 * state into an analytics item payload.
 */
using Food.Application.Caches;
using Food.Definitions.Enums;
using Food.Definitions.Models.Products;
using Food.Resources;
using JalbeRa.Definitions.Helpers;
using System;
using System.Collections.Generic;
using System.Linq;

namespace Food.Application.ViewModels.Offers.OffersViewProductCarouselViewModel
{
    public class OffersViewProductViewModel : JalbeRa.ViewModels.BaseViewModel
    {
        #region Fields
        private ProductModel.AddToCartModel _addToCartModel;
        private Uri _detailsWebViewUrl;
        private string _imageSource;
        private int? _insertionIndex;
        private bool _isInCart;
        private bool _isInFavourites;
        /// <summary>
        /// Starts empty, so Messages is never null unless a caller assigns null.
        /// </summary>
        private List<ProductsCarouselViewModel.ProductLinePartViewModel> _messages = [];
        private string _optionsConfigurationId;
        private string _optionsPlaceholder;
        private int _pointsInIcon;
        /// <summary>
        /// Keyed by each price set's own Id and looked up with the selected option's PriceSetId;
        /// read-only after construction.
        /// </summary>
        private readonly IReadOnlyDictionary<int, ProductsCarouselViewModel.NewPriceSetViewModel> _pricesByOptionId;
        private readonly DateTime? _promotionEndDate;
        private Products.ProductOptionsViewModel _selectedOption;
        private bool _showCouponIcon;
        private bool _showNewIcon;
        private bool _showPointsIcon;
        private bool _showSaleIcon;
        private bool _showQcProductIcon;
        private bool _showCaProductIcon;
        private bool _showVariantButton;
        private string _sku;
        private string _tasteTagResource;
        private string _variantId;

        /// <summary>
        /// Resolved from the MAUI DependencyService on every access rather than cached in a field.
        /// </summary>
        private static IUserCache _userCache => Microsoft.Maui.Controls.DependencyService.Get<IUserCache>();
        /// <summary>
        /// The context store's province wins; the preferred store's province is used only when
        /// there is no context store.
        /// </summary>
        private ProvinceEnum _provinceEnum =>
            _userCache.User.ContextStore == null ? _userCache.User.PreferredStore.Province : _userCache.User.ContextStore.Province;
        #endregion

        #region Constructor
        public OffersViewProductViewModel(ProductModel model, bool allowVariantButton = true)
        {
            _addToCartModel = model.AddToCart;
            _detailsWebViewUrl = model.DetailsWebViewUrl;
            // Takes the string form of the first main image that is not null or blank; the result
            // is null if MainImages is null or has no such entry.
            _imageSource = model.MainImages?.Select(x => x?.ToString()).FirstOrDefault(x => !string.IsNullOrWhiteSpace(x));
            _isInCart = model.AddToCart?.InCart ?? false;
            _optionsConfigurationId = model.OptionConfiguration?.Id;
            _optionsPlaceholder = model.OptionConfiguration?.Text;
            // Duplicate price set Ids make ToDictionary throw, so the model must carry unique Ids.
            _pricesByOptionId = model.PriceSets.ToDictionary(x => x.Id, x => new ProductsCarouselViewModel.NewPriceSetViewModel(x)) ?? [];
            _promotionEndDate = model.PromotionEndDate;
            // The caller can suppress the variant button, but it cannot force it on when the model
            // says no.
            _showVariantButton = allowVariantButton && model.ShowVariantButton;
            _sku = model.Sku;
            _tasteTagResource = model.TasteTag?.Resource;
            _variantId = model.VariantId;

            AnalyticsNames = model.AnalyticsName?.Parts.Select(x => x.Text).ToList();
            AnalyticsCategory = model.AnalyticsCategory;
            BrandParts = model.Brand?.Parts?.Select(x => x.Text).ToList();
            FormatParts = model.Format?.Parts?.Select(x => x.Text).ToList();
            IncrementalInputModel = new(_addToCartModel, null);
            NameParts = model.Name?.Parts.Select(x => x.Text).ToList();
            // The model's first option is skipped. For example, options A, B, C become B and C,
            // and B is preselected; with one option or none, Options is empty and SelectedOption
            // is null.
            Options = model.Options?.Skip(1).Select(x => new Products.ProductOptionsViewModel(x)).ToList() ?? [];
            _selectedOption = Options?.FirstOrDefault();
            // Flattens the parts of all point entries and keeps only the first part's text.
            PointsText = model.Points?.SelectMany(point => point.Parts).Select(part => part.Text).FirstOrDefault();

            if (model.AddToCart?.Messages?.Count > 0)
            {
                // Each message contributes only its first part; a message with no parts adds a
                // line built from null.
                foreach (var message in model.AddToCart.Messages)
                {
                    _messages.Add(new ProductsCarouselViewModel.ProductLinePartViewModel(message.Parts.FirstOrDefault()));
                }
            }

            // When Icons is null or empty, every icon flag keeps its default of false.
            if (model.Icons?.Any() ?? false)
            {
                ShowCouponIcon = model.Icons.Contains(IconEnum.Coupon);
                ShowNewIcon = model.Icons.Contains(IconEnum.New);
                ShowSaleIcon = model.Icons.Contains(IconEnum.Sale);
                ShowPointsIcon = model.Icons.Contains(IconEnum.PointsOffers);
                ShowQcProductIcon = model.Icons.Contains(IconEnum.QcProduct);
                ShowCaProductIcon = model.Icons.Contains(IconEnum.CaProduct);

                // The points count is computed only when the points icon is shown; otherwise
                // PointsInIcon stays 0.
                if (ShowPointsIcon)
                {
                    PointsInIcon = Helpers.ProductHelper.GetPointsInIcon(model.Points);
                }

                // Only one of the two origin icons may show. A Quebec user keeps the Quebec icon,
                // and any other user keeps the Canada icon.
                if (ShowQcProductIcon && ShowCaProductIcon)
                {
                    if (_provinceEnum == ProvinceEnum.Quebec)
                    {
                        ShowCaProductIcon = false;
                    }
                    else
                    {
                        ShowQcProductIcon = false;
                    }
                }

                // Outside Quebec, a Quebec-only icon is swapped for the Canada icon. So Icons
                // {QcProduct} for an Ontario user ends with ShowQcProductIcon false and
                // ShowCaProductIcon true.
                if (_provinceEnum != ProvinceEnum.Quebec && ShowQcProductIcon)
                {
                    ShowQcProductIcon = false;
                    ShowCaProductIcon = true;
                }
            }
        }
        #endregion

        #region Methods
        public string AnalyticsCategory { get; }
        /// <summary>
        /// Quantity state lives only in IncrementalInputModel; this class forwards to it and keeps
        /// no copy.
        /// </summary>
        public bool AtMinimumQuantity => IncrementalInputModel.AtMinimumQuantity;
        public IReadOnlyList<string> AnalyticsNames { get; }
        public IReadOnlyList<string> BrandParts { get; }
        public void Decrement() => IncrementalInputModel.Decrement();
        public IReadOnlyList<string> FormatParts { get; }
        public void Increment() => IncrementalInputModel.Increment();
        public Input.OffersViewBoundIncrementalInputViewModel IncrementalInputModel { get; }
        /// <summary>
        /// Derived from InsertionIndex; its setter raises this name as well.
        /// </summary>
        public bool InInsertionMode => InsertionIndex != null;
        public IReadOnlyList<string> NameParts { get; }
        public IReadOnlyList<Products.ProductOptionsViewModel> Options { get; }
        public string PointsText { get; }

        #region Propertyss
        /// <summary>
        /// Recomputed on every read from CurrentPriceSet, so it follows the selected option.
        /// </summary>
        public string EffectiveProductPrice => Helpers.ProductHelper.ToEffectivePrice(CurrentPriceSet);
        public bool HasImageSource => !string.IsNullOrWhiteSpace(_imageSource);
        public int OriginalQuantity => IncrementalInputModel.Quantity;
        /// <summary>
        /// Fixed layout size of 120; TotalWidth below is likewise fixed at 303.
        /// </summary>
        public double PictureSize => 120;
        /// <summary>
        /// Substitutes the "{date}" token in the resource text with the end date, formatted by the
        /// resource format string and _translateService as the format provider; the result is null
        /// when the model has no end date.
        /// </summary>
        public string PromotionEndDate => _promotionEndDate.HasValue
                    ? OffersTextResource.Product_PromotionValidUntil.Replace(
                            "{date}",
                            _promotionEndDate.Value.ToString(
                                    OffersTextResource.Product_PromotionEndDateFormat,
                                    _translateService
                                )
                        )
                    : null;
        public double TotalWidth => 303;
        /// <summary>
        /// Uses the price set whose key equals the selected option's PriceSetId. If there is no
        /// option, the id is null, or no set has that key, it falls back to the first set the
        /// dictionary enumerates, or null when there are none. For example, PriceSetId 7 with a set
        /// keyed 7 returns that set.
        /// </summary>
        public ProductsCarouselViewModel.NewPriceSetViewModel CurrentPriceSet =>
            SelectedOption?.PriceSetId != null && _pricesByOptionId.TryGetValue(SelectedOption.PriceSetId.Value, out var selected)
                    ? selected
                    : _pricesByOptionId.Values.FirstOrDefault();

        public Uri DetailsWebViewUrl
        {
            get => _detailsWebViewUrl;
            set
            {
                // Like the other setters here, it raises a notification only when the value
                // actually changes.
                if (_detailsWebViewUrl != value)
                {
                    _detailsWebViewUrl = value;
                    RaisePropertyChanged(nameof(DetailsWebViewUrl));
                }
            }
        }
        public string ImageSource
        {
            get => _imageSource;

            set
            {
                if (_imageSource != value)
                {
                    _imageSource = value;
                    RaisePropertyChanged(nameof(ImageSource));
                }
            }
        }
        public int? InsertionIndex
        {
            get => _insertionIndex;

            set
            {
                if (value != _insertionIndex)
                {
                    _insertionIndex = value;
                    // InInsertionMode has no setter of its own, so bindings learn of its change
                    // only from this notification.
                    RaisePropertyChanged(nameof(InsertionIndex));
                    RaisePropertyChanged(nameof(InInsertionMode));
                }
            }
        }
        public bool IsInCart
        {
            get => _isInCart;

            set
            {
                if (_isInCart != value)
                {
                    _isInCart = value;
                    RaisePropertyChanged(nameof(IsInCart));
                }
            }
        }
        /// <summary>
        /// Builds a single-item payload of the form { "items": [ productInfo ] }; the string fields
        /// join the analytics, brand and category parts with no separator.
        /// </summary>
        public Dictionary<string, object> GetTrackingInfo(string trackingItemsListName, int quantity, bool isSelectItem = false)
        {
            var productInfo = new Dictionary<string, object>
            {
                { "item_name", string.Join("", AnalyticsNames ?? []) },
                { "item_id", Sku },
                { "price", StringHelper.GetDouble(EffectiveProductPrice) },
                { "item_brand", string.Join("", BrandParts ?? []) },
                { "item_category", string.Join("", AnalyticsCategory ?? string.Empty) },
                { "item_list_name", trackingItemsListName }
            };

            // Item-selection events omit quantity. For example, GetTrackingInfo("list", 2, true)
            // yields no "quantity" key, and the quantity argument is ignored.
            if (!isSelectItem)
            {
                productInfo.Add("quantity", quantity);
            }

            var products = new Dictionary<string, object>
            {
                { "items", new List<Dictionary<string, object>>
                    {
                        productInfo
                    }
                }
            };

            return products;
        }
        public bool ShowPointsIcon
        {
            get => _showPointsIcon;

            set
            {
                if (_showPointsIcon != value)
                {
                    _showPointsIcon = value;
                    RaisePropertyChanged(nameof(ShowPointsIcon));
                }
            }
        }
        public bool ShowSaleIcon
        {
            get => _showSaleIcon;

            set
            {
                if (_showSaleIcon != value)
                {
                    _showSaleIcon = value;
                    RaisePropertyChanged(nameof(ShowSaleIcon));
                }
            }
        }

        public string Sku
        {
            get => _sku;

            set
            {
                if (_sku != value)
                {
                    _sku = value;
                    RaisePropertyChanged(nameof(Sku));
                }
            }
        }
        public List<ProductsCarouselViewModel.ProductLinePartViewModel> Messages
        {
            get => _messages;

            set
            {
                // Compares references, so assigning a different list with equal contents still
                // raises a notification.
                if (_messages != value)
                {
                    _messages = value;
                    RaisePropertyChanged(nameof(Messages));
                }
            }
        }
        public string OptionsConfigurationId
        {
            get => _optionsConfigurationId;

            set
            {
                if (_optionsConfigurationId != value)
                {
                    _optionsConfigurationId = value;
                    RaisePropertyChanged(nameof(OptionsConfigurationId));
                }
            }
        }
        public string OptionsPlaceholder
        {
            get => _optionsPlaceholder;

            set
            {
                if (_optionsPlaceholder != value)
                {
                    _optionsPlaceholder = value;
                    RaisePropertyChanged(nameof(OptionsPlaceholder));
                }
            }
        }
        public int PointsInIcon
        {
            get => _pointsInIcon;

            set
            {
                if (_pointsInIcon != value)
                {
                    _pointsInIcon = value;
                    RaisePropertyChanged(nameof(PointsInIcon));
                }
            }
        }
        public Products.ProductOptionsViewModel SelectedOption
        {
            get => _selectedOption;

            set
            {
                // Uses reference comparison, so only selecting a different option instance
                // triggers the reset below.
                if (_selectedOption != value)
                {
                    _selectedOption = value;
                    // A new option clears any pending insertion and zeroes the quantity, so a
                    // quantity chosen for one option is never carried over to another.
                    InsertionIndex = null;
                    IncrementalInputModel.Quantity = 0;
                    // Both notifications name members through expressions on
                    // Products.ProductViewModel. CurrentPriceSet is raised because it is derived
                    // from the selection.
                    RaisePropertyChanged<Products.ProductViewModel>(x => x.SelectedOption);
                    RaisePropertyChanged<Products.ProductViewModel>(x => x.CurrentPriceSet);
                }
            }
        }
        public bool ShowCouponIcon
        {
            get => _showCouponIcon;

            set
            {
                if (_showCouponIcon != value)
                {
                    _showCouponIcon = value;
                    RaisePropertyChanged(nameof(ShowCouponIcon));
                }
            }
        }
        public bool ShowNewIcon
        {
            get => _showNewIcon;

            set
            {
                if (_showNewIcon != value)
                {
                    _showNewIcon = value;
                    RaisePropertyChanged(nameof(ShowNewIcon));
                }
            }
        }
        public bool ShowQcProductIcon
        {
            get => _showQcProductIcon;

            set
            {
                if (_showQcProductIcon != value)
                {
                    _showQcProductIcon = value;
                    RaisePropertyChanged(nameof(ShowQcProductIcon));
                }
            }
        }
        public bool ShowCaProductIcon
        {
            get => _showCaProductIcon;

            set
            {
                if (_showCaProductIcon != value)
                {
                    _showCaProductIcon = value;
                    RaisePropertyChanged(nameof(ShowCaProductIcon));
                }
            }
        }
        /// <summary>
        /// Never set by the constructor; it starts false until a caller assigns it.
        /// </summary>
        public bool IsInFavourites
        {
            get => _isInFavourites;

            set
            {
                if (_isInFavourites != value)
                {
                    _isInFavourites = value;
                    RaisePropertyChanged(nameof(IsInFavourites));
                }
            }
        }
        public bool ShowVariantButton
        {
            get => _showVariantButton;

            set
            {
                if (_showVariantButton != value)
                {
                    _showVariantButton = value;
                    RaisePropertyChanged(nameof(ShowVariantButton));
                }
            }
        }
        public string TasteTagResource
        {
            get => _tasteTagResource;

            set
            {
                if (_tasteTagResource != value)
                {
                    _tasteTagResource = value;
                    RaisePropertyChanged(nameof(TasteTagResource));
                }
            }
        }
        public string VariantId
        {
            get => _variantId;

            set
            {
                if (_variantId != value)
                {
                    _variantId = value;
                    RaisePropertyChanged(nameof(VariantId));
                }
            }
        }
        #endregion
        #endregion
    }
}
