namespace Food.Definitions.Enums;

/// <summary>
/// State of an order; Unknown (0) when the API sends a status it doesn't know.
/// </summary>
public enum OrderStatusEnum
{
    Unknown,
    None,
    Open,
    Closed,
    PendingApproval,
    PendingPicking,
    StagedPendingPayment,
    StagedPendingPaymentCorrection,
    Paid,
    StagedPendingDelivery,
    InDelivery,
    PendingRedelivery,
    Delivered,
    Completed,
    Cancelled,
    Refund,
    Refunded,
    SCHEDULED,
    IN_PROGRESS,
    ACCEPTED,
    READY_FOR_PICKUP,
    READY_TO_DISPATCH,
    DISPATCHED,
    PAYMENT_FAILED,
    PARTIALLY_REFUNDED,
    REJECTED_MERCHANT,
}
