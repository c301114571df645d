// Stand-in for the AlviRel mobile agent's Instrumentation API (the vendor's SDK is not served): it sends nothing
// anywhere and keeps each call it is given, in order, in Recorded.
using System.Collections.Concurrent;

namespace AlviRel.Agent;

public static class Instrumentation
{
    private static readonly ConcurrentQueue<AgentCall> _recorded = new();

    /// <summary>Every call the agent was given, oldest first.</summary>
    public static IReadOnlyCollection<AgentCall> Recorded => _recorded;

    internal static void Record(string name, params object?[] values) => _recorded.Enqueue(new AgentCall(name, values));

    public static void TrackTableCellSelected(string? pageType, string? viewType, string? automationId, int viewId, string? attributes, string? selectedIndex)
        => Record(nameof(TrackTableCellSelected), pageType, viewType, automationId, viewId, attributes, selectedIndex);

    public static void TrackButtonPressed(string? pageType, string? viewType, string? text, string? automationId, int viewId, string? attributes)
        => Record(nameof(TrackButtonPressed), pageType, viewType, text, automationId, viewId, attributes);

    public static void TrackEntryFocused(string? pageType, string? viewType, string? automationId, int viewId, string? attributes)
        => Record(nameof(TrackEntryFocused), pageType, viewType, automationId, viewId, attributes);

    public static void TrackEntryUnfocused(string? pageType, string? viewType, string? automationId, int viewId, string? attributes)
        => Record(nameof(TrackEntryUnfocused), pageType, viewType, automationId, viewId, attributes);
}

/// <summary>One call given to the agent stand-in: the member's name and its arguments.</summary>
public record AgentCall(string Name, IReadOnlyList<object?> Values);
