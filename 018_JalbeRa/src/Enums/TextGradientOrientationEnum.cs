namespace JalbeRa.Enums;

/// <summary>
/// Direction of a text gradient: across the text's width or across its line height.
/// </summary>
public enum TextGradientOrientationEnum
{
    Horizontal,
    Vertical
}
