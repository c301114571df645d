/*
 * Fans each tracking call out to all ITrackingService providers from DependencyService. Each
 * provider call is wrapped in the exception handler, so a failing provider neither stops the
 * others nor throws to the caller. The provider list is resolved anew on every call.
 */
using JalbeRa.Definitions.Models;
using JalbeRa.Definitions.Services;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;

namespace JalbeRa.Services.Implementations
{
    public class MultiTrackingService : ITrackingService
    {
        // Dependency Service was causing circular dependency for services that handles a signed user's data, so using manual dependency
        protected static IExceptionHandlingService _exceptionHandlingService => Microsoft.Maui.Controls.DependencyService.Get<IExceptionHandlingService>();

        /// <summary>
        /// Tries a plain enumerable registration first, then a lazy one, and falls back to an empty
        /// array, so tracking does nothing when no provider is registered.
        /// </summary>
        protected static IEnumerable<ITrackingService> _providers =>
            Microsoft.Maui.Controls.DependencyService.Get<IEnumerable<ITrackingService>>()
            ?? Microsoft.Maui.Controls.DependencyService.Get<Lazy<IEnumerable<ITrackingService>>>()?.Value ?? Array.Empty<ITrackingService>();

        /// <summary>
        /// async void leaves callers no task to await; TrackAsync is the awaitable form.
        /// </summary>
        public async void Track(ITrackingModel data) => await TrackAsync(data);

        public async Task TrackAsync(ITrackingModel data)
        {
            // Providers are tracked concurrently, and because HandleAsync catches each provider's
            // exception, one failure does not fault the WhenAll.
            await Task.WhenAll(_providers.Select(provider => _exceptionHandlingService.HandleAsync(async () =>
            {
                await provider.TrackAsync(data);
            })));
        }

        public async void UpdateUserFidelity()
        {
            // The wrapped call is synchronous, so providers are called one after another as
            // WhenAll enumerates the Select.
            await Task.WhenAll(_providers.Select(provider => _exceptionHandlingService.HandleAsync(() =>
            {
                provider.UpdateUserFidelity();
                return Task.CompletedTask;
            })));
        }

        public void SetUserId(string userId) => ForEachProvider(provider => provider.SetUserId(userId));

        public void SetUserProperty(string key, string value) => ForEachProvider(provider => provider.SetUserProperty(key, value));

        public void Track(string eventName, Dictionary<string, object> data) => ForEachProvider(provider => provider.Track(eventName, data));

        /// <summary>
        /// Every action passed here is synchronous, so all providers are called before this
        /// returns; async void only withholds a task from the caller.
        /// </summary>
        private static async void ForEachProvider(Action<ITrackingService> action)
        {
            await Task.WhenAll(_providers.Select(provider => _exceptionHandlingService.HandleAsync(() =>
            {
                action(provider);
                return Task.CompletedTask;
            })));
        }
    }
}
