/*
 * One page of orders from the API with its pagination details.
 */
using Food.Gateway.APIClient.Gateways.Orders.Models;

namespace Food.Gateway.APIClient.Models.Aisles
{
    public class PaginatedOrdersResponseApiModel
    {
        public PaginationApiModel Pagination { get; set; }
        public OrderApiModel[] Orders { get; set; }
    }
}
