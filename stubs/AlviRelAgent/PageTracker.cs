// Stand-in for the AlviRel mobile agent's page tracker (the vendor's SDK is not served): it records each page
// appearance and disappearance in Instrumentation.Recorded.
namespace AlviRel.Agent;

public class PageTracker<TPage> where TPage : class
{
    public static PageTracker<TPage> Instance { get; } = new();

    public void TrackPageAppearing(TPage page) => Instrumentation.Record(nameof(TrackPageAppearing), page.GetType().FullName);

    public void TrackPageDissapearing(TPage page) => Instrumentation.Record(nameof(TrackPageDissapearing), page.GetType().FullName);
}
