namespace Food.Definitions.Enums;

/// <summary>
/// Colour of a part of a product text line.
/// </summary>
public enum ColorEnum
{
    Default,
    Gray,
    Red,
}
