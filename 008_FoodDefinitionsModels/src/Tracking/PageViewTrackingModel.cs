/*
 * Concrete TrackingModel for screen views; the event name defaults to "screen_view" when none is
 * given.
 */
using System;

namespace Food.Definitions.Models.Tracking;

public class PageViewTrackingModel(Type viewType, string pseudoUri, string contentGroup, string eventName = "screen_view") : TrackingModel(viewType, pseudoUri, contentGroup, eventName);
