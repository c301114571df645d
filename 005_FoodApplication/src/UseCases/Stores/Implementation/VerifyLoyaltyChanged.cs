/*
 * Detects whether the shopper's preferred store has left the MplusSyveLin program, and raises an
 * event when it has.
 */
using Food.Application.Caches;
using Food.Application.Services;
using Food.Definitions.Enums;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using System;

namespace Food.Application.UseCases.Stores.Implementation
{
    public class VerifyLoyaltyChanged :IVerifyLoyaltyChanged
    {
        private static IStoresService _storesService => DependencyService.Get<IStoresService>();
        private static IEventsService _eventsService => DependencyService.Get<IEventsService>();
        private static IUserCache _userCache => DependencyService.Get<IUserCache>();

        /// <summary>
        /// Returns true and raises LoyaltyChanged only when a shopper recorded on MplusSyveLin has
        /// a preferred store that now reports another program.
        /// </summary>
        public async Task<bool> ExecuteAsync(CancellationToken cancellationToken)
        {
            return await Task.Run(async() =>
            {
                // When there is no preferred store, or the cached program is not MplusSyveLin,
                // this returns false without any service call.
                if (_userCache != null && _userCache.PreferredStoreId.HasValue && _userCache.LoyaltyProgram == LoyaltyProgramEnum.MplusSyveLin)
                {
                    // The stores service's data is cleared before the preferred store is read
                    // back.
                    await _storesService.ClearDataAsync();
                    var data = await _storesService.GetStoreAsync(_userCache.PreferredStoreId.Value);
                    if (data.LoyaltyProgram != LoyaltyProgramEnum.MplusSyveLin)
                    {
                        // The event is awaited before the method reports true.
                        await _eventsService.LoyaltyChanged();
                        return true;
                    }
                }
                return false;
            });
        }
    }
}
