/*
 * An aisle of favourite products, converted to a FavouriteAisleGroupModel with each entry reduced
 * to a tuple.
 */
using Food.Definitions.Models.Favourites;
using Food.Definitions.Models.Products;
using Food.Gateway.APIClient.Models.Aisles;

namespace Food.Gateway.APIClient.Models.Favourites;

public class AisleApiModel
{
    public string AisleId { get; set; }
    public string Name { get; set; }
    public FavouriteEntryApiModel[]? Products { get; set; }
    public int TotalProducts { get; set; }

    /// <summary>
    /// Each tuple holds the converted product, the quantity, the picking option code (null when
    /// Options is absent) and the entry number, and each entry's Product must be non-null. Select
    /// is lazy, so the conversion runs when the sequence is enumerated, and again on each
    /// enumeration. A null Products gives null.
    /// </summary>
    public FavouriteAisleGroupModel ToBusiness(Uri webviewsBase) => new(Name, Products?.Select(x => (x.Product.ToBusiness(webviewsBase), x.Quantity, x.Options?.PickingOptionCode, x.EntryNumber)));
}
