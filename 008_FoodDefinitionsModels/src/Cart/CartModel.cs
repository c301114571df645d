/*
 * Cart summary for a store context: counts of distinct products and of total items, plus optional
 * delivery info.
 */
namespace Food.Definitions.Models.Cart
{
    public class CartModel
    {
        /// <summary>
        /// Leaves all counts at zero and DeliveryInfo null; the properties are settable so the
        /// values can be filled in later.
        /// </summary>
        public CartModel()
        {
        }

        public CartModel(
            long contextStoreId,
            int totalDifferentProducts,
            int totalProducts,
            DeliveryInfoModel? deliveryInfo)
        {
            ContextStoreId = contextStoreId;
            TotalDifferentProducts = totalDifferentProducts;
            TotalProducts = totalProducts;
            DeliveryInfo = deliveryInfo;
        }

        public long ContextStoreId { get; set; }
        public int TotalDifferentProducts { get; set; }
        public int TotalProducts { get; set; }
        public DeliveryInfoModel? DeliveryInfo { get; set; }
    }
}
