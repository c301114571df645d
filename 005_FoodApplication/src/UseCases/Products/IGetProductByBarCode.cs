/*
 * Async contract mapping a barcode string to one ProductViewModel; allowVariantButton defaults to
 * false and the cancellation token is optional.
 */
using Food.Application.ViewModels.Products;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Products;

public interface IGetProductByBarCode
{
    Task<ProductViewModel> ExecuteAsync(string barCodeValue, bool allowVariantButton = false, CancellationToken cancellationToken = default);
}
