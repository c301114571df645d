using Food.Application.ViewModels.Orders;
using System.Collections.Generic;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Orders;

public interface IGetPreviousOrders
{
    /// <summary>
    /// Pages are 1-based with 10 items by default; the page count, as the order history gives it,
    /// allows paging beyond the first page.
    /// </summary>
    Task<(List<OrderViewModel> orders, int pageCount)> ExecuteAsync(
        int page = 1,
        int pageSize = 10,
        CancellationToken cancellationToken = default);
}
