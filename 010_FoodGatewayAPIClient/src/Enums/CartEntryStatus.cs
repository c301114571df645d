/*
 * Result status for a cart entry: SUCCESS or one of three failure reasons.
 */
namespace Food.Gateway.APIClient.Enums
{
    public enum CartEntryStatus
    {
        MAX_ORDER_QUANTITY_EXCEEDED,
        NO_STOCK,
        SUCCESS,
        UNAVAILABLE
    }
}
