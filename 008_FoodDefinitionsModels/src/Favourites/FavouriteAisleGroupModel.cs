/*
 * Groups favourite products under an aisle name, each with its quantity, picking option code and
 * entry number.
 */
using Food.Definitions.Models.Products;
using System.Collections.Generic;
using System.Linq;

namespace Food.Definitions.Models.Favourites
{
    public class FavouriteAisleGroupModel
    {
        public FavouriteAisleGroupModel(string aisleName, IEnumerable<(ProductModel Product, int Quantity, string PickingOptionCode, int EntryNumber)>? products)
        {
            AisleName = aisleName;
            // A null sequence becomes an empty list; otherwise the tuples are copied once into a
            // new list.
            Products = products?.ToList() ?? new(0);
        }

        public string AisleName { get; }
        public IReadOnlyList<(ProductModel Product, int Quantity, string PickingOptionCode, int EntryNumber)> Products { get; }
    }
}
