/*
 * Reports whether the delivery store differs from a store name known before. A null or empty old
 * name, or a null delivery info, counts as no change.
 */
using Food.Application.ViewModels.Carts;
using JalbeRa;

namespace Food.Application.UseCases.Cart.Implementations
{
    [ImplementationOf(typeof(ICheckIfDeliveryStoreChange))]
    public class CheckIfDeliveryStoreChange : ICheckIfDeliveryStoreChange
    {
        public bool Execute(DeliveryInfoViewModel deliveryInfoViewModel, string oldStoreName)
        {
            if (!String.IsNullOrEmpty(oldStoreName) && deliveryInfoViewModel != null)
            {
                // The != comparison is ordinal and case-sensitive, so "Main" against "main"
                // returns true.
                return deliveryInfoViewModel?.StoreName != oldStoreName;
            }

            return false;
        }
    }
}
