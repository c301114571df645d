namespace Food.Definitions.Enums;

/// <summary>
/// Side of a tooltip bubble where its arrow points.
/// </summary>
public enum ArrowLocationEnum
{
    Up,
    Down,
    Left,
    Right,
}
