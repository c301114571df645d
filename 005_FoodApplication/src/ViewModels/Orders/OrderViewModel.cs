/*
 * Wraps an order model for display, copying its fields once in the constructor and deriving a
 * progress step from its status. The remaining properties are computed on each read: localized
 * date labels, a currency total, a status label chosen by order type and status, a delivery or
 * pick-up address and icon, and the step list used by a progress bar. Only IsLastInGroup can
 * change after construction, and it raises a notification. The other values never change, so no
 * notification is raised for them.
 */
using System.Globalization;
using Food.Application.Enums;
using Food.Definitions.Enums;
using Food.Definitions.Models.Orders;
using Food.Resources;
using JalbeRa.ViewModels;

namespace Food.Application.ViewModels.Orders;

public class OrderViewModel : BaseViewModel
{
    private bool _isLastInGroup;

    /// <summary>
    /// DeliveryInfo is always built here, so it is never null afterwards, and ProgressStep is fixed
    /// from the initial status.
    /// </summary>
    public OrderViewModel(OrderModel model)
    {
        Id = model.Id;
        Type = model.Type;
        Status = model.Status;
        Date = model.Date;
        DetailsWebviewUrl = model.DetailsWebviewUrl;
        StoreName = model.StoreName;
        TotalAmount = model.TotalAmount;
        ProgressStep = GetProgressStep(model.Status);
        DeliveryInfo = new Carts.DeliveryInfoViewModel(model.DeliveryInfo);
    }

    public string Id { get; }

    public OrderTypeEnum Type { get; }

    public OrderStatusEnum Status { get; }

    public DateTime? Date { get; }

    public Uri DetailsWebviewUrl { get; }

    public string StoreName { get; }

    /// <summary>
    /// Reordering and modifying are allowed by membership of the status in the completed or ongoing
    /// status sets defined on OrderModel.
    /// </summary>
    public bool CanBeReordered => OrderModel.CompletedStatuses.Contains(Status);

    public bool CanBeModified => OrderModel.OngoingStatuses.Contains(Status);

    public decimal TotalAmount { get; }

    public OrderProgressStepEnum ProgressStep { get; }

    public Carts.DeliveryInfoViewModel DeliveryInfo { get; }

    /// <summary>
    /// When Date is null, the label ends with the prefix and a trailing space.
    /// </summary>
    public string FormattedPlannedDate => OffersTextResource.OrderStatus_PlannedDate + " " + ShortFormattedDate;

    /// <summary>
    /// The date is converted to local time, formatted with the resource pattern and
    /// _translateService, lowercased and then title-cased, so each word starts with a capital
    /// whatever casing the pattern yields.
    /// </summary>
    public string FormattedDate =>
        Date is null ? null : CultureInfo.CurrentCulture.TextInfo.ToTitleCase(Date
            ?.ToLocalTime().ToString(GenericTextResource.DateFormat_FullDateWithDayOfTheWeek, _translateService)
            .ToLower());

    public string FormattedDateWithTimeSlot
    {
        get
        {
            var dateLabel = Date is null ? null : CultureInfo.CurrentCulture.TextInfo.ToTitleCase(Date
                ?.ToLocalTime().ToString(GenericTextResource.DateFormat_MonthAndDayOfTheWeek, _translateService)
                .ToLower());
            // The time range is appended only when both start and end times are present, giving
            // "date, start-end". If Date is null, the result starts with ", ".
            if (DeliveryInfo?.StartTimeUtc is { } startUtc && DeliveryInfo?.EndTimeUtc is { } endUtc)
            {
                var startTimeLabel = OrderTimeSlotFormatter(startUtc.ToLocalTime());
                var endTimeLabel = OrderTimeSlotFormatter(endUtc.ToLocalTime());
                dateLabel = dateLabel + ", " + startTimeLabel + "-" + endTimeLabel;
            }

            return dateLabel;
        }
    }

    public string ShortFormattedDate =>
        Date is null ? null : CultureInfo.CurrentCulture.TextInfo.ToTitleCase(Date?.ToLocalTime().ToString(GenericTextResource.DateFormat_MonthAndDay,
                _translateService)
            .ToLower());

    /// <summary>
    /// A new list of three entries is built on each read. An entry is active when ProgressStep
    /// compares greater than that entry's step, meaning the order has gone past it; an entry equal
    /// to ProgressStep is not active.
    /// </summary>
    public List<OrderProgressStatusViewModel> OrderProgressStatus
    {
        get
        {
            var statuses = new List<OrderProgressStatusViewModel>
            {
                new(OrderProgressStepEnum.Unknown, ProgressStep > OrderProgressStepEnum.Unknown),
                new(OrderProgressStepEnum.Scheduled, ProgressStep > OrderProgressStepEnum.Scheduled),
                new(OrderProgressStepEnum.InProgress, ProgressStep > OrderProgressStepEnum.InProgress)
            };
            return statuses;
        }
    }

    /// <summary>
    /// Formatted as currency with two decimals, using _translateService as the format provider.
    /// </summary>
    public string FormattedTotalAmount => TotalAmount.ToString("C2", _translateService);

    public string StoreNameAndTotalAmount =>
        string.IsNullOrEmpty(StoreName)
            ? FormattedTotalAmount
            : StoreName + " - " + FormattedTotalAmount;

    /// <summary>
    /// Gets the status label for the order.
    /// </summary>
    public string StatusLabel =>
        (Type, Status) switch
        {
            (OrderTypeEnum.Order, OrderStatusEnum.SCHEDULED) => AccountTextResource.OrderStatus_Received,
            (OrderTypeEnum.Order, OrderStatusEnum.Cancelled) => AccountTextResource.OrderStatus_Cancelled,
            (OrderTypeEnum.Order, OrderStatusEnum.Completed) => AccountTextResource.OrderStatus_Complete,
            (OrderTypeEnum.Order, OrderStatusEnum.READY_FOR_PICKUP) => AccountTextResource.OrderStatus_InProgress,
            (OrderTypeEnum.Order, OrderStatusEnum.IN_PROGRESS) => AccountTextResource.OrderStatus_InProgress,
            (OrderTypeEnum.Order, OrderStatusEnum.PAYMENT_FAILED) => AccountTextResource.OrderStatus_PaymentDeclined,
            (OrderTypeEnum.Order, OrderStatusEnum.PARTIALLY_REFUNDED) =>
                AccountTextResource.OrderStatus_InProgress,
            (OrderTypeEnum.Order, OrderStatusEnum.REJECTED_MERCHANT) =>
                AccountTextResource.OrderStatus_InProgress,
            (OrderTypeEnum.Order, OrderStatusEnum.READY_TO_DISPATCH) =>
                AccountTextResource.OrderStatus_InProgress,
            (OrderTypeEnum.Order, OrderStatusEnum.DISPATCHED) => AccountTextResource.OrderStatus_InProgress,
            (OrderTypeEnum.Order, OrderStatusEnum.PendingApproval) =>
                AccountTextResource.OrderStatus_PendingApproval,
            (OrderTypeEnum.Order, OrderStatusEnum.ACCEPTED) => AccountTextResource.OrderStatus_InProgress,
            (OrderTypeEnum.DeliveryCharge, OrderStatusEnum.Refunded) => AccountTextResource.OrderStatus_Refunded,
            (OrderTypeEnum.DeliveryCharge, OrderStatusEnum.Delivered) => AccountTextResource.OrderStatus_Refunded,
            (OrderTypeEnum.DeliveryCharge, OrderStatusEnum.SCHEDULED) => AccountTextResource.OrderStatus_Received,
            _ => string.Empty
        };

    /// <summary>
    /// Set from outside; notifies only on a real change.
    /// </summary>
    public bool IsLastInGroup
    {
        get => _isLastInGroup;
        set
        {
            if (value != _isLastInGroup)
            {
                _isLastInGroup = value;
                RaisePropertyChanged();
            }
        }
    }

    /// <summary>
    /// Pick-up orders show the store name from the delivery info. Deliveries join street, postal
    /// code and city, and a missing part leaves an empty slot between commas.
    /// </summary>
    public string DeliveryAddress
    {
        get
        {
            if (!IsDelivery)
            {
                return DeliveryInfo?.StoreName;
            }

            return $"{DeliveryInfo?.AddressLine1}, {DeliveryInfo?.PostalCode}, {DeliveryInfo?.City}";
        }
    }

    public string DeliveryAddressTitle
    {
        get
        {
            if (!IsDelivery)
            {
                return OffersTextResource.OrderStatus_PickUp;
            }

            return OffersTextResource.OrderStatus_DeliveryAddress;
        }
    }

    /// <summary>
    /// Every service type other than the four pick-up or in-store kinds counts as delivery,
    /// including any unlisted value.
    /// </summary>
    public bool IsDelivery =>
        DeliveryInfo.DeliveryServiceType is not (DeliveryServiceTypeEnum.PICK_UP or DeliveryServiceTypeEnum.IN_STORE
            or DeliveryServiceTypeEnum.Pickup or DeliveryServiceTypeEnum.MpriorityPickup);

    /// <summary>
    /// ON_DEMAND, PICK_UP, SAMEDAY and all unlisted types share the delivery glyph; only IN_STORE
    /// and SCO get their own.
    /// </summary>
    public string DeliveryIcon =>
        DeliveryInfo.DeliveryServiceType switch
        {
            DeliveryServiceTypeEnum.ON_DEMAND or DeliveryServiceTypeEnum.PICK_UP =>
                StaticResource.Glyph_IconNotificationDelivery,
            DeliveryServiceTypeEnum.IN_STORE => StaticResource.Glyph_IconMyFavoriteStore,
            DeliveryServiceTypeEnum.SCO => StaticResource.Glyph_IconNotificationGrocery,
            DeliveryServiceTypeEnum.SAMEDAY => StaticResource.Glyph_IconNotificationDelivery,
            _ => StaticResource.Glyph_IconNotificationDelivery
        };

    /// <summary>
    /// Unknown and any unlisted step give null, so a bound label shows nothing.
    /// </summary>
    public string ProgressStepLabel =>
        ProgressStep switch
        {
            OrderProgressStepEnum.Scheduled => OffersTextResource.OrderStatus_Scheduled,
            OrderProgressStepEnum.InProgress => OffersTextResource.OrderStatus_In_Progress,
            OrderProgressStepEnum.Ready or OrderProgressStepEnum.InDelivery => OffersTextResource.OrderStatus_Ready,
            OrderProgressStepEnum.Delivered => OffersTextResource.OrderStatus_Delivered,
            _ => null
        };

    /// <summary>
    /// Payment failures and merchant rejections still count as in progress, and cancelled orders
    /// are placed on the last step next to completed ones. The order history's statuses take the
    /// step of their place in an order's course: placed, picked and paid, ready, in delivery,
    /// delivered.
    /// </summary>
    private OrderProgressStepEnum GetProgressStep(OrderStatusEnum status)
    {
        // Statuses not listed, such as PendingApproval, map to Unknown.
        return status switch
        {
            OrderStatusEnum.SCHEDULED or OrderStatusEnum.Open or OrderStatusEnum.Closed => OrderProgressStepEnum.Scheduled,
            OrderStatusEnum.IN_PROGRESS or OrderStatusEnum.PARTIALLY_REFUNDED or OrderStatusEnum.PAYMENT_FAILED
                or OrderStatusEnum.ACCEPTED or OrderStatusEnum.REJECTED_MERCHANT
                or OrderStatusEnum.PendingPicking or OrderStatusEnum.StagedPendingPayment
                or OrderStatusEnum.StagedPendingPaymentCorrection or OrderStatusEnum.Paid => OrderProgressStepEnum
                    .InProgress,
            OrderStatusEnum.READY_FOR_PICKUP or OrderStatusEnum.DISPATCHED or OrderStatusEnum.READY_TO_DISPATCH
                or OrderStatusEnum.StagedPendingDelivery
                or OrderStatusEnum.PendingRedelivery => OrderProgressStepEnum.Ready,
            OrderStatusEnum.InDelivery => OrderProgressStepEnum.InDelivery,
            OrderStatusEnum.Completed or OrderStatusEnum.Cancelled or OrderStatusEnum.Delivered => OrderProgressStepEnum.Delivered,
            _ => OrderProgressStepEnum.Unknown
        };
    }

    /// <summary>
    /// Formats a time of day for the delivery slot. A null input becomes DateTime's default value,
    /// which prints as midnight; callers here always pass a value.
    /// </summary>
    private string OrderTimeSlotFormatter(DateTime? dateTime)
    {
        var dt = dateTime.GetValueOrDefault();
        var info = CultureInfo.CurrentCulture.DateTimeFormat;
        // The AM and PM designators of the current culture's format info are replaced with the
        // resource texts and written back, so the slot pattern prints them.
        info.AMDesignator = GenericTextResource.DateFormat_CapAMDesignator;
        info.PMDesignator = GenericTextResource.DateFormat_CapPMDesignator;
        CultureInfo.CurrentCulture.DateTimeFormat = info;
        return dt.ToString(GenericTextResource.DateFormat_OrderTimeSlot, CultureInfo.CurrentCulture);
    }
}
