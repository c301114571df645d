/*
 * A use case returning whether maintenance is on; unlike the service, its token is optional.
 */
namespace Food.Application.UseCases.Account;

public interface ICheckServerMaintenance
{
    Task<bool> ExecuteAsync(CancellationToken cancellationToken = default);
}
