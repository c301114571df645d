/*
 * Async contract yielding a boolean; the cancellation token is required, with no default.
 */
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.App;

public interface ICheckAppVersion
{
    Task<bool> ExecuteAsync(CancellationToken cancellationToken);
}
