/*
 * Keeps advertisement view models in memory as a list of lists. It subscribes to the events
 * service when constructed, and when OnCacheDataInvalidated is raised it sets Ads back to null.
 */
using Food.Application.ViewModels.Coupons;
using System.Collections.Generic;
using Food.Services.Events;
using static Microsoft.Maui.Controls.DependencyService;
using System.Threading.Tasks;

namespace Food.Application.Caches.Implementations
{
    public class AdsCache : IAdsCache
    {
        #region Private properties
        private static IEventsService _events => Get<IEventsService>();
        #endregion Private properties

        public AdsCache()
        {
            _events.OnCacheDataInvalidated += ClearCacheAsync;
        }
        private Task ClearCacheAsync()
        {
            // Null rather than an empty list, so a reader can tell a cleared cache from an empty
            // one.
            Ads = null;
            return Task.CompletedTask;
        }

        #region Service properties
        public List<List<AdViewModel>> Ads { get; set; }
        #endregion Service properties
    }
}
