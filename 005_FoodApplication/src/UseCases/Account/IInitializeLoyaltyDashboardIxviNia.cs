/*
 * Declares two cancellable async contracts, one producing a LoyaltyDashboardIxviNiaViewModel and
 * one producing the not-member view model; each takes only an optional token.
 */
using Food.Application.ViewModels.Account.IxviNia;
using System.Threading;
using System.Threading.Tasks;

namespace Food.Application.UseCases.Account;

public interface IInitializeLoyaltyDashboardIxviNia
{
    Task<LoyaltyDashboardIxviNiaViewModel> ExecuteAsync(CancellationToken cancellationToken = default);
}

public interface IInitializeLoyaltyDashboardNotMemberIxviNia
{
    Task<LoyaltyDashboardNotMemberIxviNiaViewModel> ExecuteAsync(CancellationToken cancellationToken = default);
}
