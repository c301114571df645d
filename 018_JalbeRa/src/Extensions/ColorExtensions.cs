namespace JalbeRa.Extensions;

public static class ColorExtensions
{
    /// <summary>
    /// A colour that is not set yet reads as transparent.
    /// </summary>
    public static Color ToNonNullable(this Color? color) => color ?? Colors.Transparent;
}
