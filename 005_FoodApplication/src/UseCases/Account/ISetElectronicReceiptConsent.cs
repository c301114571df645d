/*
 * Async contract that receives an ElectronicReceiptConsentViewModel with an optional cancellation
 * token and completes without a result.
 */
using Food.Application.ViewModels.Account;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Account;

public interface ISetElectronicReceiptConsent
{
    Task ExecuteAsync(ElectronicReceiptConsentViewModel consent, CancellationToken cancellationToken = default);
}
