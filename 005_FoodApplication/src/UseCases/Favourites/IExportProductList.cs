/*
 * Async contract taking display text and any enumerable of ProductViewModel and completing without
 * a result.
 */
using Food.Application.ViewModels.Products;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Favourites;

public interface IExportProductList
{
    Task ExecuteAsync(string displayText, IEnumerable<ProductViewModel> products);
}
