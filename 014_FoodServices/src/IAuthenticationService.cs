/*
 * Defines session operations: refresh, account creation, authenticated or anonymous sessions
 * (anonymous ones take an optional preferred store id), and ending a session, optionally clearing
 * the sign-on cache.
 */
using System;
using System.Threading.Tasks;
using Food.Definitions.Enums;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Stores;

namespace Food.Services
{
    public interface IAuthenticationService
    {
        Task<bool> TryRefreshSessionAsync();
        Task<AuthenticatedSessionModel> CreateAccountAsync(Type viewType);
        Task<AuthenticatedSessionModel> GetAuthenticatedSessionAsync(Type viewType, AuthenticationType authenticationType = default);
        Task<bool> GetAnonymousSessionAsync(long? preferredStoreId);
        Task EndSessionAsync(bool clearSsoCache = false);
    }
}
