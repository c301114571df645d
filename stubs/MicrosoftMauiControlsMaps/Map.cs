// Stand-in for MAUI's Map control (Microsoft.Maui.Controls.Maps is not served here and there is no map engine): a
// plain view that keeps its pins and the region it was last moved to.
using System.Collections.ObjectModel;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Maps;

namespace Microsoft.Maui.Controls.Maps;

public class Map : View
{
    public IList<Pin> Pins { get; } = new ObservableCollection<Pin>();

    /// <summary>
    /// The region last asked for by MoveToRegion; null until then.
    /// </summary>
    public MapSpan? VisibleRegion { get; private set; }

    public void MoveToRegion(MapSpan mapSpan)
    {
        ArgumentNullException.ThrowIfNull(mapSpan);
        VisibleRegion = mapSpan;
        OnPropertyChanged(nameof(VisibleRegion));
    }
}

public class Pin : Element
{
    public string? Label { get; set; }
    public Location Location { get; set; } = new();
}
