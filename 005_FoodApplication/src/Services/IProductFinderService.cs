/*
 * Returns a product finder web view URL string, asynchronously and with optional cancellation.
 */
namespace Food.Application.Services;

public interface IProductFinderService
{
    Task<string> GetProductFinderWebviewUrl(CancellationToken cancellationToken = default);
}
