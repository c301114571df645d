/*
 * Order states as the API names them, covering open, staged payment, picking, delivery,
 * cancellation and refund stages, with numbers following declaration order.
 */
namespace Food.Gateway.APIClient.Enums
{
    public enum ApiOrderStatusEnum
    {
        CANCELLED,
        CLOSED,
        COMPLETED,
        DELIVERED,
        IN_DELIVERY,
        OPEN,
        PAID,
        PENDING_APPROVAL,
        PENDING_PICKING,
        PENDING_REDELIVERY,
        REFUND,
        REFUNDED,
        STAGED_PENDING_DELIVERY,
        STAGED_PENDING_PAYMENT,
        STAGED_PENDING_PAYMENT_CORRECTION
    }
}
