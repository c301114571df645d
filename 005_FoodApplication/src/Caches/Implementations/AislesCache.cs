/*
 * Keeps two aisle collections in memory, the full tree and the root aisles, which callers set and
 * read directly. Both are reset to null together when the events service raises
 * OnCacheDataInvalidated.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Food.Application.ViewModels.Aisles;
using Food.Services.Events;
using static Microsoft.Maui.Controls.DependencyService;

namespace Food.Application.Caches.Implementations
{
    public class AislesCache : IAislesCache
    {
        #region Private properties
        /// <summary>
        /// Resolved through the dependency service on every access, not stored.
        /// </summary>
        private static IEventsService _events => Get<IEventsService>();
        #endregion Private properties

        public AislesCache()
        {
            _events.OnCacheDataInvalidated += ClearCache;
        }

        #region service properties
        public List<AisleTreeViewModel> AllAisles { get; set; }

        public List<AisleViewModel> RootAisles { get; set; }
        #endregion service properties

        /// <summary>
        /// Clears both lists in one step so the tree and the roots cannot get out of step; returns
        /// a completed task to fit the event's Task-returning handler.
        /// </summary>
        private Task ClearCache()
        {
            AllAisles = null;
            RootAisles = null;

            return Task.CompletedTask;
        }
    }
}
