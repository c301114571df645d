namespace JalbeRa.Helpers;

public static class ThicknessHelper
{
    public static Thickness Add(this Thickness a, Thickness b) => new(a.Left + b.Left, a.Top + b.Top, a.Right + b.Right, a.Bottom + b.Bottom);

    public static Thickness Minus(this Thickness a, Thickness b) => new(a.Left - b.Left, a.Top - b.Top, a.Right - b.Right, a.Bottom - b.Bottom);

    /// <summary>
    /// A copy with the sides that are given replaced, e.g. Set(null, 10) changes only the top.
    /// </summary>
    public static Thickness Set(this Thickness thickness, double? left = null, double? top = null, double? right = null, double? bottom = null)
        => new(left ?? thickness.Left, top ?? thickness.Top, right ?? thickness.Right, bottom ?? thickness.Bottom);
}
