/*
 * Maps an order read from the gateway API into the business order model. ToBusiness translates the
 * type string and status into business enums and picks a display date. It also resolves the
 * webview link against a base supplied by the caller, and takes the store name and delivery
 * details from the cart when there is one.
 */
using BusinessModels = Food.Definitions.Models.Orders.OrderModel;

namespace Food.Gateway.APIClient.Gateways.Orders.Models;

using Flurl;

public class OrderApiModel
{
    public string OrderId { get; set; }
    public Food.Gateway.APIClient.Models.Cart.CartApiModel Cart { get; set; }
    public string Type { get; set; }
    public DateTime Date { get; set; }
    public Food.Gateway.APIClient.Enums.ApiOrderStatusEnum Status { get; set; }
    public string StatusDisplay { get; set; }
    public Food.Gateway.APIClient.Gateways.Cart.Models.ServiceTypeApiModel ServiceType { get; set; } 
    public decimal Total { get; set; }
    public string TotalFormatted { get; set; }
    public bool ReorderAllowed { get; set; }
    public string WebviewUrl { get; set; }

    /// <summary>
    /// Type must match "REFUND" or "SALES" exactly in case, or it becomes Unknown. The cart
    /// timeslot start takes priority over Date. A blank WebviewUrl gives a null Uri. A value Flurl
    /// accepts as a full URL is used as is. Anything else, such as "orders/5", is appended to
    /// webviewsBase.
    /// </summary>
    public BusinessModels ToBusiness(Uri webviewsBase) =>
        new BusinessModels(
            OrderId,
            Type switch
            {
                "REFUND" => Food.Definitions.Enums.OrderTypeEnum.Refund,
                "SALES" => Food.Definitions.Enums.OrderTypeEnum.Sales,
                _ => Food.Definitions.Enums.OrderTypeEnum.Unknown
            },
            Status.ToBusiness(),
            Cart?.Timeslot?.StartDate ?? Date,
            !string.IsNullOrWhiteSpace(WebviewUrl)
                ? Url.IsValid(WebviewUrl)
                    ? new Uri(WebviewUrl)
                    : new Uri(Url.Combine((webviewsBase ?? null)?.ToString(), WebviewUrl))
                : default,
            Cart?.Store?.Name,
            Total,
            ReorderAllowed,
            Cart?.GetDeliveryServiceInfo());
}
