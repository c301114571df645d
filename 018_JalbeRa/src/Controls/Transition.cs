namespace JalbeRa.Controls;

/// <summary>
/// Applies an animation's state to an element at a progress running from 0 (start) to 1 (end).
/// </summary>
public delegate void Transition(VisualElement bindable, double progress);
