using Food.Application.ViewModels.Orders;
using System.Collections.Generic;

namespace Food.Application.Services.Models;

/// <summary>
/// Defines data for Completed orders.
/// </summary>
public class CompletedOrdersModel
{ 
    /// <summary>
    /// Gets or sets the orders paginated.
    /// </summary>
    public Dictionary<int, IReadOnlyList<OrderViewModel>> PaginatedOrders { get; set; } 

    /// <summary>
    /// Gets or sets the Page Count.
    /// </summary>
    public int PageCount { get; set; }
}
