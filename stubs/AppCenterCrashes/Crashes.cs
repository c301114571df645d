// Stand-in for Microsoft.AppCenter.Crashes (crash reporting; no registry serves it here). It sends nothing: it
// keeps each error it is given, with its properties and attachments, in TrackedErrors.
using System.Collections.Concurrent;

namespace Microsoft.AppCenter.Crashes;

public static class Crashes
{
    private static readonly ConcurrentQueue<TrackedError> _trackedErrors = new();

    /// <summary>Every error given to TrackError, oldest first.</summary>
    public static IReadOnlyCollection<TrackedError> TrackedErrors => _trackedErrors;

    /// <summary>The stand-in always records, so crash reporting is on.</summary>
    public static Task<bool> IsEnabledAsync() => Task.FromResult(true);

    public static void TrackError(Exception exception, IDictionary<string, string>? properties = null, params ErrorAttachmentLog[] attachments)
        => _trackedErrors.Enqueue(new TrackedError(exception, properties, attachments ?? Array.Empty<ErrorAttachmentLog>()));
}

/// <summary>One error handed to the stand-in.</summary>
public record TrackedError(Exception Exception, IDictionary<string, string>? Properties, IReadOnlyList<ErrorAttachmentLog> Attachments);
