/*
 * TrackingModel subtype for events from a web view. It passes a null content group to the base
 * class and keeps a private copy of the supplied pairs in Data.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Food.Definitions.Models.Tracking
{
    public class WebviewTrackingModel : TrackingModel
    {
        #region Public Constants

        /// <summary>
        /// Public string constant "ga4_".
        /// </summary>
        public const string Ga4EventPrefix = "ga4_";

        #endregion

        #region Constructors

        public WebviewTrackingModel(Type viewType, string pseudoUri, string eventName, IEnumerable<KeyValuePair<string, object>> data) : base(viewType, pseudoUri, default, eventName)
        {
            // Duplicate keys in data make ToDictionary throw; null data gives an empty dictionary.
            Data = data?.ToDictionary(x => x.Key, x => x.Value) ?? new Dictionary<string, object>(0);
        }

        #endregion

        #region Public Properties

        public IReadOnlyDictionary<string, object> Data { get; }

        #endregion
    }
}
