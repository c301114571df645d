namespace JalbeRa.Enums;

/// <summary>
/// Direction of a background gradient, from its start colour to its end colour.
/// </summary>
public enum GradientOrientationEnum
{
    LeftToRight,
    RightToLeft,
    TopToBottom,
    BottomToTop,
    TopLeftToBottomRight,
    TopRightToBottomLeft,
    BottomLeftToTopRight,
    BottomRightToTopLeft
}
