namespace JalbeRa.Controls;

/// <summary>
/// An activity indicator that a DisposeHandle stops and hides when it is disposed.
/// </summary>
public interface IIndicator
{
    Task DisableAsync();
}
