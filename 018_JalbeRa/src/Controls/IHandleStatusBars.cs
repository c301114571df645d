namespace JalbeRa.Controls;

/// <summary>
/// A page or view that sets up the status bars itself when it appears, instead of the app's reset.
/// </summary>
public interface IHandleStatusBars
{
    Task SetupStatusBars();
}
