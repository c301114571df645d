/*
 * Turns a product model into display state for a product card. The constructor copies text parts,
 * points, the image, price sets keyed by id, options, icon flags and cart limits once. Selection,
 * insertion mode, image and cart flags raise change notifications when they change. Instances come
 * from FromModel, which also awaits favourite status from a service resolved through
 * DependencyService. The selected option picks CurrentPriceSet, whose first price line is parsed
 * by RewardNumberRegex into EffectiveProductPrice, which GetTrackingInfo then puts into an
 * analytics payload.
 */
using Food.Application.Caches;
using Food.Application.ViewModels.Input;
using Food.Definitions.Enums;
using Food.Definitions.Models.Products;
using Food.Resources;
using JalbeRa.ViewModels;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;

namespace Food.Application.ViewModels.Products
{
    public class ProductViewModel : BaseViewModel
    {
        #region Constants

        /// <summary>
        /// Captures one number with an optional sign and dollar prefix, a dot or comma separator,
        /// and optional % or $ suffixes. The whole pattern is a capture group, so Regex.Split keeps
        /// the matched numbers in its result instead of dropping them.
        /// </summary>
        public static readonly Regex RewardNumberRegex = new Regex(@"((?:[+-]?\$+\s*)?[+-]?(?:[0-9]+[.,]?[0-9]*|[.,][0-9]+)(?:\s*[%$]+)?)", RegexOptions.Compiled);

        /// <summary>
        /// Matches the first run of digits in a text, so "Earn 150 points" yields "150".
        /// </summary>
        public static readonly Regex PointsNumberExtractionRegex = new Regex(@"(?<numeric>[0-9]+)", RegexOptions.Compiled);

        #endregion Constants

        #region Private Properties

        /// <summary>
        /// Resolved from DependencyService on every access rather than kept in a field; the same
        /// holds for _userCache below.
        /// </summary>
        private static IFavouriteService _favouriteService =>
            DependencyService.Get<IFavouriteService>();

        private static IUserCache _userCache =>
            DependencyService.Get<IUserCache>();

        #endregion Private Properties

        #region Protected Properties

        /// <summary>
        /// Starts as the placeholder icon, so a product without images still shows a picture.
        /// </summary>
        protected string _imageSource = StaticResource.Icon_NoPicture;

        /// <summary>
        /// Keyed by each price set's Id; CurrentPriceSet looks entries up by the selected option's
        /// PriceSetId.
        /// </summary>
        protected readonly IReadOnlyDictionary<int, PriceSetViewModel> _pricesByOptionId;
        protected readonly DateTime? _promotionEndDate;
        /// <summary>
        /// Add-to-cart message lines, which may be null; Messages reads them lazily.
        /// </summary>
        private readonly List<ProductModel.ProductLineModel> _messages;

        protected ProductOptionsViewModel _selectedOption;

        protected bool _isInCart;

        protected int? _insertionIndex;

        protected bool _inMassInsertionMode;

        /// <summary>
        /// Any increment unit other than null or exactly "EA" is appended in lower case, so "KG"
        /// with value 2 displays "2 kg"; otherwise the bare number is shown.
        /// </summary>
        protected static BoundIncrementalInputViewModel.Formatter GetFormatter(ProductModel.AddToCartModel addToCart)
        {
            if (addToCart?.IncrementUnit != null && addToCart.IncrementUnit != "EA")
            {
                return FormatQuantityWithUnit(addToCart.IncrementUnit);
            }

            return FormatQuantityUnitless;
        }

        /// <summary>
        /// Builds a new formatter instance on each access.
        /// </summary>
        protected static BoundIncrementalInputViewModel.Formatter FormatQuantityUnitless =>
            new(value => $"{value}");

        protected static BoundIncrementalInputViewModel.Formatter FormatQuantityWithUnit(string unit)
        {
            // Lower-cased once here, so the formatter closure does not redo it for every value.
            var lowerUnit = unit.ToLowerInvariant();
            return new(value => $"{value} {lowerUnit}");
        }

        #endregion Protected Properties

        #region Props

        /// <summary>
        /// The context store takes precedence over the preferred store when choosing the province.
        /// </summary>
        private ProvinceEnum _provinceEnum =>
            _userCache.User.ContextStore is null
                ? _userCache.User.PreferredStore.Province
                : _userCache.User.ContextStore.Province;

        #endregion Props

        #region Protected Constructor

        /// <summary>
        /// Public entry point, since the constructor is protected; IsInFavourites is assigned only
        /// after the constructor has run and the favourites lookup has completed.
        /// </summary>
        public static async Task<ProductViewModel> FromModel(ProductModel model, bool allowVariantButton = true)
        {
            return new ProductViewModel(model, allowVariantButton)
            {
                IsInFavourites = await _favouriteService.GetIsInFavouritesAsync(model)
            };
        }

        protected ProductViewModel(ProductModel model, bool allowVariantButton = true)
        {
            this.Sku = model.Sku;
            this.DetailsWebViewUrl = model.DetailsWebViewUrl;
            this.BrandParts = model.Brand?.Parts?.Select(x => x.Text).ToList();
            this.FormatParts = model.Format?.Parts?.Select(x => x.Text).ToList();
            this.NameParts = model.Name?.Parts.Select(x => x.Text).ToList();
            this.AnalyticsNames = model.AnalyticsName?.Parts.Select(x => x.Text).ToList();
            this.AnalyticsCategory = model.AnalyticsCategory;

            // Scans the parts of every points line and keeps the first part that contains digits;
            // if int.TryParse fails, for example on a digit run too long for an int, PointsInIcon
            // stays 0.
            var pointsNumberString = model.Points?.SelectMany(x => x.Parts.Select(a => a.Text))
                .Select(x => PointsNumberExtractionRegex.Match(x)).FirstOrDefault(x => x.Success)
                ?.Groups["numeric"].Value;
            if (pointsNumberString != null && int.TryParse(pointsNumberString, out var pointsInIcon))
            {
                this.PointsInIcon = pointsInIcon;
            }

            // Unlike PointsInIcon, this takes the first part's text whether or not it contains a
            // number.
            this.PointsText = model.Points
                ?.SelectMany(point => point.Parts)
                ?.Select(part => part.Text)
                ?.FirstOrDefault();
            // Picks the first non-blank image string; null goes through the ImageSource setter,
            // which substitutes the placeholder.
            this.ImageSource = model.MainImages?.Select(x => x?.ToString()).FirstOrDefault(x => !string.IsNullOrWhiteSpace(x));

            // ToDictionary throws ArgumentException if two price sets share an Id.
            this._pricesByOptionId = model.PriceSets.ToDictionary(x => x.Id, x => new PriceSetViewModel(x))
                ?? new Dictionary<int, PriceSetViewModel>(0);

            this.ShowVariantButton = allowVariantButton && model.ShowVariantButton;
            this.VariantId = model.VariantId;
            this.OptionsConfigurationId = model.OptionConfiguration?.Id;
            this.OptionsPlaceholder = model.OptionConfiguration?.Text;
            // The first option is skipped and the rest are wrapped, so three model options give
            // two view models and a single option gives an empty list.
            this.Options = model.Options?.Skip(1).Select(x => new ProductOptionsViewModel(x)).ToList()
                ?? new List<ProductOptionsViewModel>(0);

            // Assigned through the field so that construction neither raises notifications nor
            // resets the quantity the way the SelectedOption setter does; with no options it is
            // null.
            this._selectedOption = Options.FirstOrDefault();

            this._promotionEndDate = model.PromotionEndDate;

            this._messages = model.AddToCart?.Messages;

            this.TasteTagResource = model.TasteTag?.Resource;
            this.TasteTagDescription = model.TasteTag?.Description;

            // With a null or empty icon list, every icon flag stays false.
            if (model.Icons?.Any() is true)
            {
                this.ShowCouponIcon = model.Icons.Contains(IconEnum.Coupon);
                this.ShowNewIcon = model.Icons.Contains(IconEnum.New);
                this.ShowSaleIcon = model.Icons.Contains(IconEnum.RED_PRICE);
                this.ShowQcProductIcon = model.Icons.Contains(IconEnum.QcProduct);
                this.ShowCaProductIcon = model.Icons.Contains(IconEnum.CaProduct);

                // When both origin icons are present, Quebec users keep only the Quebec one and
                // everyone else keeps only the Canada one.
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

                // Outside Quebec, a Quebec-only product shows the Canada icon instead, so
                // ShowQcProductIcon ends up true only for Quebec users.
                if (_provinceEnum != ProvinceEnum.Quebec && ShowQcProductIcon)
                {
                    ShowQcProductIcon = false;
                    ShowCaProductIcon = true;
                }
            }

            // Set through the field so that no change notification is raised during construction.
            _isInCart = model.AddToCart?.InCart ?? false;

            // The picker starts at MinQuantity; without add-to-cart data it stays at 0, as the
            // product cannot be added.
            IncrementalInputModel = new BoundIncrementalInputViewModel(
                model.AddToCart?.MinQuantity ?? 0,
                model.AddToCart?.MinQuantity ?? 0,
                model.AddToCart?.MaxQuantity ?? 0,
                model.AddToCart?.IncrementQuantity ?? 1,
                GetFormatter(model.AddToCart));
        }

        #endregion Protected Constructor

        #region Public Properties

        /// <summary>
        /// Identifies the product together with its chosen option; with no selected option the
        /// OptionId element is null.
        /// </summary>
        public (string Sku, string OptionsConfigurationId, string OptionId) UniqueId() =>
            (Sku, OptionsConfigurationId, SelectedOption?.Id);

        public string Sku { get; }

        public int? InsertionIndex
        {
            get => _insertionIndex;
            // Also notifies InInsertionMode because that property is derived from this value.
            set
            {
                if (value != _insertionIndex)
                {
                    _insertionIndex = value;
                    RaisePropertyChanged(nameof(InsertionIndex));
                    RaisePropertyChanged(nameof(InInsertionMode));
                }
            }
        }

        public bool InMassInsertionMode
        {
            get => _inMassInsertionMode;
            // Also notifies InInsertionMode because that property is derived from this value.
            set
            {
                if (_inMassInsertionMode != value)
                {
                    _inMassInsertionMode = value;
                    RaisePropertyChanged(nameof(InMassInsertionMode));
                    RaisePropertyChanged(nameof(InInsertionMode));
                }
            }
        }

        /// <summary>
        /// True while a single insertion index is set or mass insertion is on.
        /// </summary>
        public bool InInsertionMode => InsertionIndex.HasValue || InMassInsertionMode;

        public Uri DetailsWebViewUrl { get; }
        public IReadOnlyList<string> BrandParts { get; }

        public IReadOnlyList<string> FormatParts { get; }

        public IReadOnlyList<string> NameParts { get; }

        public IReadOnlyList<string> AnalyticsNames { get; }

        public string AnalyticsCategory { get; }

        public string TasteTagResource { get; }

        public string TasteTagDescription { get; }

        /// <summary>
        /// Builds new views on every enumeration, one bordered label per message part; lines whose
        /// parts are null or empty are skipped.
        /// </summary>
        public IEnumerable<View> Messages
        {
            get
            {
                if (_messages?.Any() is true)
                {
                    foreach (var part in from x in _messages where x.Parts?.Any() is true from a in x.Parts select a)
                    {
                        yield return MessageLabel(part);
                    }
                }
            }
        }

        public bool ShowCouponIcon { get; }

        public bool ShowNewIcon { get; }

        public bool ShowSaleIcon { get; }

        public int PointsInIcon { get; }

        public bool ShowQcProductIcon { get; }

        public bool ShowCaProductIcon { get; }

        /// <summary>
        /// Null when the model has no promotion end date; otherwise the {date} token in the
        /// resource text is replaced by the date, formatted with the resource pattern and
        /// _translateService as the format provider.
        /// </summary>
        public string PromotionEndDate
        {
            get
            {
                if (!_promotionEndDate.HasValue)
                {
                    return null;
                }

                return OffersTextResource.Product_PromotionValidUntil.Replace("{date}",
                    _promotionEndDate.Value.ToString(OffersTextResource.Product_PromotionEndDateFormat,
                        _translateService));
            }
        }
        public BoundIncrementalInputViewModel IncrementalInputModel { get; }

        public string ImageSource
        {
            get => _imageSource;
            // The comparison uses the raw incoming value, and a blank value is stored as the
            // placeholder icon.
            set
            {
                if (_imageSource != value)
                {
                    _imageSource = string.IsNullOrWhiteSpace(value) ? StaticResource.Icon_NoPicture : value;
                    RaisePropertyChanged(nameof(ImageSource));
                }
            }
        }

        public bool ShowVariantButton { get; }

        public string VariantId { get; }

        public string OptionsConfigurationId { get; }
        public string OptionsPlaceholder { get; }

        public string PointsText { get; }

        public IReadOnlyList<ProductOptionsViewModel> Options { get; }

        /// <summary>
        /// Splits the first price line and takes the first piece that contains '$'. For "2,99 $ ea"
        /// the pieces are "", "2,99 $" and " ea"; removing '$', turning ',' into '.' and trimming
        /// gives "2.99". Without a price set or a '$' piece the result is empty.
        /// </summary>
        public string EffectiveProductPrice =>
            RewardNumberRegex.Split(CurrentPriceSet?.EffectivePriceFirstLine ?? string.Empty)
                .FirstOrDefault(x => x.Contains('$'))?.Replace("$", string.Empty).Replace(',', '.').Trim()
                ?? string.Empty;

        public ProductOptionsViewModel SelectedOption
        {
            get => _selectedOption;
            set
            {
                // Compared by reference, so assigning the same instance again keeps the current
                // quantity and insertion index.
                if (!ReferenceEquals(_selectedOption, value))
                {
                    _selectedOption = value;
                    // Going through the InsertionIndex property also raises its notifications, and
                    // the quantity is reset because limits may differ between options.
                    InsertionIndex = null;
                    IncrementalInputModel.Quantity = 0;
                    RaisePropertyChanged<ProductViewModel>(x => x.SelectedOption);
                    // CurrentPriceSet is derived from the selection and raises no notification of
                    // its own.
                    RaisePropertyChanged<ProductViewModel>(x => x.CurrentPriceSet);
                }
            }
        }

        /// <summary>
        /// Falls back to the first stored price set when no option is selected, it has no
        /// PriceSetId, or that id is not in the dictionary; yields null when there are no price
        /// sets.
        /// </summary>
        public PriceSetViewModel CurrentPriceSet =>
            SelectedOption?.PriceSetId is not null
            && _pricesByOptionId.TryGetValue(SelectedOption.PriceSetId.Value, out var set)
                ? set
                : _pricesByOptionId.Values.FirstOrDefault();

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
        /// Wraps one item dictionary in a list under "items". Blank name and brand parts become
        /// empty strings, and the price comes from EffectiveProductPrice.
        /// </summary>
        public Dictionary<string, object> GetTrackingInfo(string trackingItemsListName, int quantity, bool isSelectItem = false)
        {
            var info = new Dictionary<string, object>
            {
                { "item_name", string.Join("", AnalyticsNames ?? new List<string>(0)) },
                { "item_id", Sku },
                { "price", JalbeRa.Definitions.Helpers.StringHelper.GetDouble(this.EffectiveProductPrice) },
                { "item_brand", string.Join("", BrandParts ?? new List<string>(0)) },
                { "item_category", string.Join("", AnalyticsCategory ?? string.Empty) },
                { "item_list_name", trackingItemsListName }
            };

            // Select-item events carry no quantity, so the key is left out entirely rather than
            // sent as zero.
            if (!isSelectItem) { info.Add("quantity", quantity); }

            return new Dictionary<string, object>
            {
                {"items", new List<Dictionary<string, object>>{info} },
            };
        }

        #endregion Public Properties

        #region Favourites

        /// <summary>
        /// Assigned in FromModel; derived types that use the protected constructor must set it
        /// themselves or it stays null.
        /// </summary>
        public Ref<bool> IsInFavourites { get; protected set; }

        #endregion Favourites

        #region Methods

        /// <summary>
        /// Renders one message part as centred red text inside a white, red-stroked border, struck
        /// through when the part is marked as strikeout.
        /// </summary>
        private View MessageLabel(ProductModel.ProductLineModel.ProductLinePartModel part)
        {
            var border = new Border()
            {
                BackgroundColor = StaticResource.WhiteColor,
                Stroke = StaticResource.PrimaryRedColor,
                Padding = 0
            };

            var label = new Label
            {
                Text = part.Text,
                Margin = new Thickness(12, 0),
                FontFamily = "FontRoboto700",
                HorizontalOptions = LayoutOptions.Center,
                HorizontalTextAlignment = TextAlignment.Center,
                Style = StaticStyle.BodySpecialOverline,
                TextDecorations = part.IsStrikeout ? TextDecorations.Strikethrough : TextDecorations.None,
                TextColor = StaticResource.PrimaryRedColor,
                VerticalTextAlignment = TextAlignment.Center
            };

            border.Content = label;

            return border;
        }

        #endregion Methods
    }
}
