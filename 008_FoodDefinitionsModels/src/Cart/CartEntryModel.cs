/*
 * Immutable cart line: a SKU, a quantity, a substitution flag and the picking configuration and
 * option codes.
 */
namespace Food.Definitions.Models.Cart
{
    public class CartEntryModel
    {
        public CartEntryModel(
            string sku,
            int quantity,
            bool allowSubstitution,
            string pickingConfigurationCode,
            string pickingOptionCode)
        {
            Sku = sku;
            Quantity = quantity;
            AllowSubstitution = allowSubstitution;
            PickingConfigurationCode = pickingConfigurationCode;
            PickingOptionCode = pickingOptionCode;
        }

        public string Sku { get; }
        public int Quantity { get; }
        public bool AllowSubstitution { get; }
        public string PickingConfigurationCode { get; }
        public string PickingOptionCode { get; }

        /// <summary>
        /// Quantity and AllowSubstitution are left out, so two entries for the same SKU and picking
        /// codes share an id; tuples compare by value, e.g. ("123","A","B") equals another
        /// ("123","A","B").
        /// </summary>
        public (string sku, string pickingConfigurationCode, string pickingOptionCode) UniqueId()
            => (Sku, PickingConfigurationCode, PickingOptionCode);
    }
}
