/*
 * Streams ProductViewModel items as an IAsyncEnumerable, which callers consume with await foreach;
 * pageSize defaults to 24 and the token is optional.
 */
using Food.Application.ViewModels.Products;
using System.Collections.Generic;
using System.Threading;

namespace Food.Application.UseCases.Products;

public interface IStreamPersonalizedFlyers
{
    IAsyncEnumerable<ProductViewModel> ExecuteAsync(int pageSize = 24, CancellationToken cancellationToken = default);
}
