/*
 * Abstract base for tracking events that implements ITrackingModel. It stores the view type,
 * pseudo URI, content group and event name from its primary constructor as read-only properties.
 */
using System;
using JalbeRa.Definitions.Models;

namespace Food.Definitions.Models.Tracking;

public abstract class TrackingModel(Type viewType, string pseudoUri, string contentGroup, string eventName) : ITrackingModel
{
    #region Properties

    public Type ViewType { get; } = viewType;

    public string PseudoUri { get; } = pseudoUri;

    public string ContentGroup { get; } = contentGroup;

    public string EventName { get; } = eventName;

    #endregion
}
