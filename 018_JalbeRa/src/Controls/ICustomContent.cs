namespace JalbeRa.Controls;

/// <summary>
/// A page or view that takes part in the appearing, disappearing and refresh chain: each one is
/// claimed by its closest custom parent, which passes those events down to it.
/// </summary>
public interface ICustomContent
{
    ICustomContent? _closestCustomParent { get; set; }

    bool IsCurrentlyApparent { get; }

    Task InvokeOnAppearingAsync();

    Task InvokeOnDisappearingAsync();

    Task InvokeRefreshRequestedAsync();
}
