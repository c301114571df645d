/*
 * Immutable order summary with id, type, status, date, details Uri, store, total, reorder flag and
 * delivery info; static lists group OrderStatusEnum values into named sets.
 */
using Food.Definitions.Enums;
using Food.Definitions.Models.Cart;
using System;
using System.Collections.Generic;

namespace Food.Definitions.Models.Orders
{
    public class OrderModel
    {
        /// <summary>
        /// Each of these properties builds a new array on every read, so one read cannot alter
        /// another. The sets overlap: Cancelled is in both this set and CompletedStatuses.
        /// </summary>
        public static IReadOnlyList<OrderStatusEnum> PreviousPurchasesStatuses => new[]
        {
            OrderStatusEnum.Completed,
            OrderStatusEnum.Cancelled,
            OrderStatusEnum.Refunded,
        };

        /// <summary>
        /// Every status here is also in OngoingStatuses; Open and StagedPendingPaymentCorrection
        /// are the only ongoing ones left out.
        /// </summary>
        public static IReadOnlyList<OrderStatusEnum> TrackOrderFollowUpStatuses => new[]
        {
            OrderStatusEnum.Closed,
            OrderStatusEnum.PendingPicking,
            OrderStatusEnum.StagedPendingPayment,
            OrderStatusEnum.Paid,
            OrderStatusEnum.StagedPendingDelivery,
            OrderStatusEnum.InDelivery,
            OrderStatusEnum.PendingRedelivery,
        };

        /// <summary>
        /// Delivered is here but not in PreviousPurchasesStatuses, while Completed and Refunded
        /// appear only there.
        /// </summary>
        public static IReadOnlyList<OrderStatusEnum> CompletedStatuses => new[]
        {
            OrderStatusEnum.Cancelled,
            OrderStatusEnum.Delivered,
        };

        /// <summary>
        /// No status in this set appears in CompletedStatuses or PreviousPurchasesStatuses.
        /// </summary>
        public static IReadOnlyList<OrderStatusEnum> OngoingStatuses => new[]
        {
            OrderStatusEnum.Open,
            OrderStatusEnum.Closed,
            OrderStatusEnum.PendingPicking,
            OrderStatusEnum.StagedPendingPayment,
            OrderStatusEnum.StagedPendingPaymentCorrection,
            OrderStatusEnum.Paid,
            OrderStatusEnum.StagedPendingDelivery,
            OrderStatusEnum.InDelivery,
            OrderStatusEnum.PendingRedelivery,
        };

        /// <summary>
        /// Date may be null; the other values are stored as given, without checks.
        /// </summary>
        public OrderModel(
            string id,
            OrderTypeEnum type,
            OrderStatusEnum status,
            DateTime? date,
            Uri detailsWebViewUrl,
            string storeName,
            decimal totalAmount,
            bool canBeReordered,
            DeliveryInfoModel deliveryInfo)
        {
            Id = id;
            Type = type;
            Status = status;
            Date = date;
            DetailsWebviewUrl = detailsWebViewUrl;
            StoreName = storeName;
            TotalAmount = totalAmount;
            CanBeReordered = canBeReordered;
            DeliveryInfo = deliveryInfo;
        }

        public string Id { get; }
        public OrderTypeEnum Type { get; }
        public OrderStatusEnum Status { get; }
        public DateTime? Date { get; }
        public Uri DetailsWebviewUrl { get; }
        public string StoreName { get; }
        public decimal TotalAmount { get; }
        public bool CanBeReordered { get; }
        public DeliveryInfoModel DeliveryInfo { get; }
    }
}
