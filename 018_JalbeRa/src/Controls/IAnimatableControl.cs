namespace JalbeRa.Controls;

/// <summary>
/// A placeholder control that runs its own looping animation.
/// </summary>
public interface IAnimatableControl
{
    void BuildAnimation();

    void StartAnimation();

    void StopAnimation();

    void RestartAnimation();
}
