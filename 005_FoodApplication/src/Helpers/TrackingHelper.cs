/*
 * Builds short identifier strings from a store's id and name, and from a view type's name.
 */
using System;
using JalbeRa.Extensions;
using Food.Services.Events;
using Microsoft.Maui.Controls;
using Food.Resources;
using Food.Definitions.Models.Stores;

namespace Food.Application.Helpers
{
    public static class TrackingHelper
    {
        #region Public Methods
        /// <summary>
        /// Null store, or id 0 with no name, gives null. An id alone is padded to three digits,
        /// e.g. 7 gives "007". A name alone is lower-cased with spaces turned into hyphens. Both
        /// together give e.g. "007_main-street".
        /// </summary>
        public static string CleanFavoriteStoreId(this MinimalStoreModel store)
        {
            if (store is null
                || (store.Id == 0 && string.IsNullOrEmpty(store.Name)))
            {
                return null;
            }
            if (store.Id > 0 && string.IsNullOrEmpty(store.Name))
            {
                return (store.Id.ToString("D3") ?? string.Empty).TruncateWithEllipsis(100);
            }
            if (store.Id == 0 && !string.IsNullOrEmpty(store.Name))
            {
                return (store.Name.ToLower().Replace(" ", "-") ?? string.Empty).TruncateWithEllipsis(100);
            }
            return (store.Id.ToString("D3") + "_" + store.Name.ToLower().Replace(" ", "-")).TruncateWithEllipsis(100);
        }

        public static string CleanViewName(this Type type)
        {
            var activityName = type?.Name;
            if (string.IsNullOrWhiteSpace(activityName))
            {
                return string.Empty;
            }

            // Drops a four-letter Page or View suffix, e.g. "HomePage" gives "Home"; a type named
            // exactly "View" gives an empty string.
            if (activityName.EndsWith("Page") || activityName.EndsWith("View"))
            {
                return activityName[0..^4];
            }
            return activityName;
        }
        #endregion
    }
}
