/*
 * TrackingModel subtype for user action events. It passes null for the pseudo URI and content
 * group to the base class and carries its payload in a read-only Data dictionary built from either
 * one key/value pair or a sequence of pairs.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace Food.Definitions.Models.Tracking;

public class ActionTrackingModel : TrackingModel
{
    #region Constructors

    public ActionTrackingModel(Type viewType, string eventName, string key, object value) : base(viewType, null, null, eventName)
    {
        // A null key makes the Dictionary initializer throw ArgumentNullException.
        var dict = new Dictionary<string, object>(1)
        {
            { key, value }
        };
        Data = dict;
    }

    public ActionTrackingModel(Type viewType, string eventName, IEnumerable<KeyValuePair<string, object>> data = null) : base(viewType, null, null, eventName)
    {
        // Copies the pairs into a new dictionary; duplicate keys make ToDictionary throw, and null
        // data gives an empty dictionary.
        Data = data?.ToDictionary(x => x.Key, x => x.Value) ?? new Dictionary<string, object>(0);
    }

    #endregion

    #region Public Properties

    public IReadOnlyDictionary<string, object> Data { get; }

    #endregion
}
