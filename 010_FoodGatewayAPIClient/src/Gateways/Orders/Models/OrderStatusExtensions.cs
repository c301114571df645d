/*
 * Translates order statuses between the API enum and the business enum in both directions, with
 * one case for each of fifteen statuses whose names correspond. The two directions fail
 * differently: an API value without a case becomes Unknown, while a business value without a case,
 * Unknown included, throws. An unrecognized API status therefore cannot round-trip: ToBusiness
 * turns it into Unknown, and ToApi on that throws ArgumentOutOfRangeException.
 */
using Food.Definitions.Enums;
using System;

namespace Food.Gateway.APIClient.Gateways.Orders.Models
{
    public static class OrderStatusExtensions
    {
        /// <summary>
        /// Total over its input: besides the fifteen listed statuses, any other value, such as an
        /// integer cast to the enum that matches no case, returns Unknown.
        /// </summary>
        public static OrderStatusEnum ToBusiness(this Enums.ApiOrderStatusEnum apiEnum)
        {
            switch (apiEnum)
            {
                case Enums.ApiOrderStatusEnum.CANCELLED:
                    return OrderStatusEnum.Cancelled;
                case Enums.ApiOrderStatusEnum.CLOSED:
                    return OrderStatusEnum.Closed;
                case Enums.ApiOrderStatusEnum.COMPLETED:
                    return OrderStatusEnum.Completed;
                case Enums.ApiOrderStatusEnum.DELIVERED:
                    return OrderStatusEnum.Delivered;
                case Enums.ApiOrderStatusEnum.IN_DELIVERY:
                    return OrderStatusEnum.InDelivery;
                case Enums.ApiOrderStatusEnum.OPEN:
                    return OrderStatusEnum.Open;
                case Enums.ApiOrderStatusEnum.PAID:
                    return OrderStatusEnum.Paid;
                case Enums.ApiOrderStatusEnum.PENDING_APPROVAL:
                    return OrderStatusEnum.PendingApproval;
                case Enums.ApiOrderStatusEnum.PENDING_PICKING:
                    return OrderStatusEnum.PendingPicking;
                case Enums.ApiOrderStatusEnum.PENDING_REDELIVERY:
                    return OrderStatusEnum.PendingRedelivery;
                case Enums.ApiOrderStatusEnum.REFUND:
                    return OrderStatusEnum.Refund;
                case Enums.ApiOrderStatusEnum.REFUNDED:
                    return OrderStatusEnum.Refunded;
                case Enums.ApiOrderStatusEnum.STAGED_PENDING_DELIVERY:
                    return OrderStatusEnum.StagedPendingDelivery;
                case Enums.ApiOrderStatusEnum.STAGED_PENDING_PAYMENT:
                    return OrderStatusEnum.StagedPendingPayment;
                case Enums.ApiOrderStatusEnum.STAGED_PENDING_PAYMENT_CORRECTION:
                    return OrderStatusEnum.StagedPendingPaymentCorrection;
                // A status added to the API enum without a matching case lands here and becomes
                // Unknown instead of failing.
                default:
                    return OrderStatusEnum.Unknown;
            }
        }

        /// <summary>
        /// Inverse of ToBusiness for the same fifteen statuses; the parameter holds a business
        /// value despite its name. A business status added without a case here makes this method
        /// throw for that status.
        /// </summary>
        public static Enums.ApiOrderStatusEnum ToApi(this OrderStatusEnum apiEnum)
        {
            switch (apiEnum)
            {
                case OrderStatusEnum.Cancelled:
                    return Enums.ApiOrderStatusEnum.CANCELLED;
                case OrderStatusEnum.Closed:
                    return Enums.ApiOrderStatusEnum.CLOSED;
                case OrderStatusEnum.Completed:
                    return Enums.ApiOrderStatusEnum.COMPLETED;
                case OrderStatusEnum.Delivered:
                    return Enums.ApiOrderStatusEnum.DELIVERED;
                case OrderStatusEnum.InDelivery:
                    return Enums.ApiOrderStatusEnum.IN_DELIVERY;
                case OrderStatusEnum.Open:
                    return Enums.ApiOrderStatusEnum.OPEN;
                case OrderStatusEnum.Paid:
                    return Enums.ApiOrderStatusEnum.PAID;
                case OrderStatusEnum.PendingApproval:
                    return Enums.ApiOrderStatusEnum.PENDING_APPROVAL;
                case OrderStatusEnum.PendingPicking:
                    return Enums.ApiOrderStatusEnum.PENDING_PICKING;
                case OrderStatusEnum.PendingRedelivery:
                    return Enums.ApiOrderStatusEnum.PENDING_REDELIVERY;
                case OrderStatusEnum.Refund:
                    return Enums.ApiOrderStatusEnum.REFUND;
                case OrderStatusEnum.Refunded:
                    return Enums.ApiOrderStatusEnum.REFUNDED;
                case OrderStatusEnum.StagedPendingDelivery:
                    return Enums.ApiOrderStatusEnum.STAGED_PENDING_DELIVERY;
                case OrderStatusEnum.StagedPendingPayment:
                    return Enums.ApiOrderStatusEnum.STAGED_PENDING_PAYMENT;
                case OrderStatusEnum.StagedPendingPaymentCorrection:
                    return Enums.ApiOrderStatusEnum.STAGED_PENDING_PAYMENT_CORRECTION;
                // OrderStatusEnum.Unknown reaches this branch, so callers must check for it before
                // converting back; the exception carries no parameter name or message.
                default:
                    throw new ArgumentOutOfRangeException();
            }
        }
    }
}
