/*
 * Immutable product card data: names and lines of styled text, price sets, cart limits, options,
 * images and tracking. Nested types model each part. ProductLineModel is the common building
 * block, a title plus styled parts, and it serves for the name, brand, format, points, promotions
 * and each price in a PriceSetModel. Every optional sequence passed in is copied into a new List,
 * with null turned into an empty list, so no list property is null after construction.
 */
using Food.Definitions.Enums;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;

namespace Food.Definitions.Models.Products
{
    public class ProductModel
    {
        /// <summary>
        /// Sequence parameters are enumerated once, here; scalar and object values, nested models
        /// included, are kept by reference without checks, so any of them may be null.
        /// </summary>
        public ProductModel(
            ProductLineModel analyticsName,
            AddToCartModel addToCart,
            ProductLineModel brand,
            CharacteristicsModel characteristic,
            ProductLineModel format,
            IEnumerable<IconEnum>? icons,
            bool isInFavourites,
            Uri[] mainImages,
            ProductLineModel name,
            ProductOptionsModel optionConfiguration,
            IEnumerable<ProductOptionsModel>? options,
            Uri detailsWebViewUrl,
            IEnumerable<ProductLineModel>? points,
            IEnumerable<ProductLineModel>? potentialPromotions,
            IEnumerable<PriceSetModel>? priceSets,
            DateTime? promotionEndDate,
            string sku,
            PriceSetModel subBrand,
            TasteTagModel tasteTag,
            TrackingModel tracking,
            bool showVariantButton,
            string variantId,
            string analyticsCategory)
        {
            AnalyticsName = analyticsName;
            AddToCart = addToCart;
            Brand = brand;
            Characteristic = characteristic;
            Format = format;
            Icons = icons?.ToList() ?? new(0);
            IsInFavourites = isInFavourites;
            // mainImages is an array, but it is still copied, so later changes to the caller's
            // array do not reach MainImages.
            MainImages = mainImages?.ToList() ?? new(0);
            Name = name;
            OptionConfiguration = optionConfiguration;
            Options = options?.ToList() ?? new(0);
            DetailsWebViewUrl = detailsWebViewUrl;
            Points = points?.ToList() ?? new(0);
            PotentialPromotions = potentialPromotions?.ToList() ?? new(0);
            PriceSets = priceSets?.ToList() ?? new(0);
            PromotionEndDate = promotionEndDate;
            Sku = sku;
            SubBrand = subBrand;
            TasteTag = tasteTag;
            Tracking = tracking;
            ShowVariantButton = showVariantButton;
            VariantId = variantId;
            AnalyticsCategory = analyticsCategory;
        }

        public ProductLineModel AnalyticsName { get; }
        public AddToCartModel AddToCart { get; }
        public ProductLineModel Brand { get; }
        public CharacteristicsModel Characteristic { get; }
        public ProductLineModel Format { get; }
        /// <summary>
        /// The lists are exposed as List&lt;T&gt; with no setter, so the reference is fixed but
        /// holders of the model can still add or remove items.
        /// </summary>
        public List<IconEnum> Icons { get; }
        public bool IsInFavourites { get; }
        public List<Uri> MainImages { get; }
        public ProductLineModel Name { get; }
        public ProductOptionsModel OptionConfiguration { get; }
        public List<ProductOptionsModel> Options { get; }
        public Uri DetailsWebViewUrl { get; }
        public List<ProductLineModel> Points { get; }
        public List<ProductLineModel> PotentialPromotions { get; }
        public List<PriceSetModel> PriceSets { get; }
        public DateTime? PromotionEndDate { get; }
        public string Sku { get; }
        public PriceSetModel SubBrand { get; }
        public TasteTagModel TasteTag { get; }
        public TrackingModel Tracking { get; }
        public bool ShowVariantButton { get; }
        public string VariantId { get; }
        public string AnalyticsCategory { get; }

        /// <summary>
        /// Holds the two sale-restriction flags; they are independent, so an item can be
        /// age-restricted without being alcohol.
        /// </summary>
        public class CharacteristicsModel
        {
            public CharacteristicsModel(
                bool alcohol,
                bool ageRestriction)
            {
                Alcohol = alcohol;
                AgeRestriction = ageRestriction;
            }

            public bool Alcohol { get; }
            public bool AgeRestriction { get; }
        }

        /// <summary>
        /// Styled line of text: a Title plus ordered parts, each with its own text, strikeout flag,
        /// image path and color, so one line can mix, for example, a struck-out old price with a
        /// new one.
        /// </summary>
        public class ProductLineModel
        {
            public ProductLineModel(
                string title,
                IEnumerable<ProductLinePartModel>? parts)
            {
                Title = title;
                // Parts keep the input order; null yields an empty list.
                Parts = parts?.ToList() ?? new(0);
            }

            public string Title { get; }
            public List<ProductLinePartModel> Parts { get; }

            /// <summary>
            /// One styled run within a line; Text and ImgPath are stored independently, so a part
            /// can carry text, an image path or both.
            /// </summary>
            public class ProductLinePartModel
            {
                public ProductLinePartModel(
                    string text,
                    bool isStrikeout,
                    string imgPath,
                    ColorEnum color)
                {
                    Text = text;
                    IsStrikeout = isStrikeout;
                    ImgPath = imgPath;
                    Color = color;
                }

                public string Text { get; }
                public bool IsStrikeout { get; }
                public string ImgPath { get; }
                public ColorEnum Color { get; }
            }
        }

        /// <summary>
        /// One set of prices for the product, each a ProductLineModel, identified by an integer Id;
        /// ProductModel.PriceSets holds several of them, and ProductOptionsModel carries a nullable
        /// PriceSetId of the same int type.
        /// </summary>
        public class PriceSetModel
        {
            public PriceSetModel(
                int id,
                ProductLineModel effectivePrice,
                ProductLineModel secondaryPrice,
                ProductLineModel memberPrice,
                ProductLineModel memberComparisonPrice,
                ProductLineModel regularPrice,
                ProductLineModel potentialPromo)
            {
                Id = id;
                EffectivePrice = effectivePrice;
                SecondaryPrice = secondaryPrice;
                MemberPrice = memberPrice;
                MemberComparisonPrice = memberComparisonPrice;
                RegularPrice = regularPrice;
                PotentialPromo = potentialPromo;
            }

            public int Id { get; }
            public ProductLineModel EffectivePrice { get; }
            public ProductLineModel SecondaryPrice { get; }
            public ProductLineModel MemberPrice { get; }
            public ProductLineModel MemberComparisonPrice { get; }
            public ProductLineModel RegularPrice { get; }
            public ProductLineModel PotentialPromo { get; }
        }

        /// <summary>
        /// Add-to-cart state and limits: whether the control is disabled, whether the item is
        /// already in the cart, the quantity step and unit, min and max, and messages. Nothing
        /// checks that MinQuantity is at most MaxQuantity or that the step is positive.
        /// </summary>
        public class AddToCartModel
        {
            public AddToCartModel(
                bool disabled,
                bool inCart,
                int incrementQuantity,
                string incrementUnit,
                int minQuantity,
                int maxQuantity,
                IEnumerable<ProductLineModel>? messages)
            {
                Disabled = disabled;
                InCart = inCart;
                IncrementQuantity = incrementQuantity;
                IncrementUnit = incrementUnit;
                MinQuantity = minQuantity;
                MaxQuantity = maxQuantity;
                // Null messages become an empty list.
                Messages = messages?.ToList() ?? new(0);
            }

            public bool Disabled { get; }
            public bool InCart { get; }
            public int IncrementQuantity { get; }
            public string IncrementUnit { get; }
            public int MinQuantity { get; }
            public int MaxQuantity { get; }
            public List<ProductLineModel> Messages { get; }
            /// <summary>
            /// Exact, case-sensitive match: "EA" gives true, while "ea", "KG" or null give false.
            /// </summary>
            public bool IsUnitless => IncrementUnit == "EA";
        }

        /// <summary>
        /// A selectable product option; IsDefaultOption marks a preselected one, though nothing
        /// here stops several options from setting it. PriceSetId is null when the option names no
        /// price set.
        /// </summary>
        public class ProductOptionsModel
        {
            public ProductOptionsModel(
                bool isDefaultOption,
                string description,
                string id,
                int? priceSetId,
                string text)
            {
                IsDefaultOption = isDefaultOption;
                Description = description;
                Id = id;
                PriceSetId = priceSetId;
                Text = text;
            }

            public bool IsDefaultOption { get; }
            public string Description { get; }
            public string Id { get; }
            public int? PriceSetId { get; }
            public string Text { get; }
        }

        /// <summary>
        /// Pairs a resource string with a description for a taste tag; both are stored as passed.
        /// </summary>
        public class TasteTagModel
        {
            public TasteTagModel(string resource, string description)
            {
                Resource = resource;
                Description = description;
            }
            public string Resource { get; }
            public string Description { get; }
        }

        /// <summary>
        /// Wraps the product's single tracking token string.
        /// </summary>
        public class TrackingModel
        {
            public TrackingModel(string token)
            {
                Token = token;
            }

            public string Token { get; }
        }
    }
}
