/*
 * Full product as received from the gateway, and its conversion to ProductModel. ToBusiness passes
 * each nested part through its own ToBusiness with null-conditional calls, so missing parts become
 * null. Icons, options and the product page URL get extra handling.
 */
using Flurl;
using Food.Definitions.Enums;
using Food.Definitions.Models.Products;
using Food.Gateway.APIClient.Gateways.Products.Models;

namespace Food.Gateway.APIClient.Models.Products;

public class ProductApiModel
{
    public AddToCartApiModel AddToCart { get; set; }
    public ProductLineApiModel AnalyticsName { get; set; }
    public ProductLineApiModel Brand { get; set; }
    public CharacteristicsApiModel Characteristic { get; set; }
    public ProductLineApiModel Format { get; set; }
    public IconEnum[] Icons { get; set; }
    public bool InFavourites { get; set; }
    public Uri[] MainImages { get; set; }
    public ProductLineApiModel Name { get; set; }
    public ProductOptionApiModel Option { get; set; }
    public string PdpURL { get; set; }
    public ProductLineApiModel[] Points { get; set; }
    public ProductLineApiModel[] PotentialPromotions { get; set; }
    public PriceSetApiModel[] PriceSets { get; set; }
    /// <summary>
    /// Kept as text here and parsed only during ToBusiness.
    /// </summary>
    public string PromotionEndDate { get; set; }
    public string Sku { get; set; }
    public PriceSetApiModel SubBrand { get; set; }
    public TasteTagApiModel TasteTag { get; set; }
    public TrackingApiModel Tracking { get; set; }
    public bool VariantButton { get; set; }
    public string VariantId { get; set; }
    public string AnalyticsCategory { get; set; }

    /// <summary>
    /// Icons are copied member by member, and any icon other than the four listed throws
    /// NotSupportedException. Because Select is lazy, that throw happens when the icon sequence is
    /// enumerated, not inside ToBusiness. Options are exposed only when Option.Display is true. In
    /// that case the first OptionSet entry is the selected option (null if the set is empty) and
    /// the whole set is the list. An absolute PdpURL is used as is; otherwise it is joined onto
    /// webviewsBase.
    /// </summary>
    public ProductModel ToBusiness(Uri webviewsBase) =>
        new(
            AnalyticsName?.ToBusiness(),
            AddToCart?.ToBusiness(),
            Brand?.ToBusiness(),
            Characteristic?.ToBusiness(),
            Format?.ToBusiness(),
            Icons?.Select(x =>
                x switch
                {
                    IconEnum.Sale => IconEnum.Sale,
                    IconEnum.Promotion => IconEnum.Promotion,
                    IconEnum.Points => IconEnum.Points,
                    IconEnum.HealtyChoice => IconEnum.HealtyChoice,
                    _ => throw new NotSupportedException($"{nameof(IconEnum)}.{x}")
                }
            ),
            InFavourites,
            MainImages,
            Name?.ToBusiness(),
            Option?.Display == true ? Option.OptionSet.FirstOrDefault()?.ToBusiness() : null,
            Option?.Display == true ? Option.OptionSet.Select(x => x.ToBusiness()) : null,
            Url.IsValid(PdpURL) ? new(PdpURL) : new(Url.Combine(webviewsBase?.ToString(), PdpURL)),
            Points?.Select(x => x.ToBusiness()),
            PotentialPromotions?.Select(x => x.ToBusiness()),
            PriceSets?.Select(x => x.ToBusiness()),
            PromotionEndDate?.ToValroliaDateTime(),
            Sku,
            SubBrand?.ToBusiness(),
            TasteTag?.ToBusiness(),
            Tracking?.ToBusiness(),
            VariantButton,
            VariantId,
            AnalyticsCategory
    );
}
