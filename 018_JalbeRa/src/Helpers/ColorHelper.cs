/*
 * Blends Maui colors channel by channel with a clamped linear interpolation; every mix method runs
 * each channel through Interpolate and builds a new Color from the results.
 */
namespace JalbeRa.Helpers;

public static class ColorHelper
{
    /// <summary>
    /// Ratios at or below 0 return a and ratios at or above 1 return b, so the result never
    /// overshoots; e.g. a=0.2, b=0.6, ratio 0.25 gives 0.4*0.25+0.2 = 0.3.
    /// </summary>
    public static double Interpolate(double a, double b, double ratio) => ratio <= 0 ? a : ratio >= 1 ? b : (b - a) * ratio + a;

    public static Microsoft.Maui.Graphics.Color MixRgba(Microsoft.Maui.Graphics.Color a, Microsoft.Maui.Graphics.Color b, double ratio)
    {
        return new Microsoft.Maui.Graphics.Color(
            (float) Interpolate(a.Red, b.Red, ratio),
            (float) Interpolate(a.Green, b.Green, ratio),
            (float) Interpolate(a.Blue, b.Blue, ratio),
            (float) Interpolate(a.Alpha, b.Alpha, ratio));
    }

    /// <summary>
    /// Uses the three-component Color constructor, so neither input's alpha reaches the result.
    /// </summary>
    public static Microsoft.Maui.Graphics.Color MixRgb(Microsoft.Maui.Graphics.Color a, Microsoft.Maui.Graphics.Color b, double ratio)
    {
        return new Microsoft.Maui.Graphics.Color(
            (float) Interpolate(a.Red, b.Red, ratio),
            (float) Interpolate(a.Green, b.Green, ratio),
            (float) Interpolate(a.Blue, b.Blue, ratio));
    }

    /// <summary>
    /// Extension form that takes a float ratio; the double-ratio overloads above are called as
    /// plain static methods.
    /// </summary>
    public static Microsoft.Maui.Graphics.Color MixRgba(this Microsoft.Maui.Graphics.Color a, Microsoft.Maui.Graphics.Color b, float ratio)
    {
        return new Microsoft.Maui.Graphics.Color(
            (float) Interpolate(a.Red, b.Red, ratio),
            (float) Interpolate(a.Green, b.Green, ratio),
            (float) Interpolate(a.Blue, b.Blue, ratio),
            (float) Interpolate(a.Alpha, b.Alpha, ratio));
    }

    public static Microsoft.Maui.Graphics.Color MixRgb(this Microsoft.Maui.Graphics.Color a, Microsoft.Maui.Graphics.Color b, float ratio)
    {
        return new Microsoft.Maui.Graphics.Color(
            (float) Interpolate(a.Red, b.Red, ratio),
            (float) Interpolate(a.Green, b.Green, ratio),
            (float) Interpolate(a.Blue, b.Blue, ratio));
    }
        
    /// <summary>
    /// Keeps the red, green and blue channels and replaces only alpha.
    /// </summary>
    public static Microsoft.Maui.Graphics.Color WithAlpha(this Microsoft.Maui.Graphics.Color color, float alpha)
    {
        return new Microsoft.Maui.Graphics.Color(color.Red, color.Green, color.Blue, alpha);
    }
}
