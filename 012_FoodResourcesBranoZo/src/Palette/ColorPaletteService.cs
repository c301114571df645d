using Food.Resources.Palette;

namespace Food.Resources.BranoZo.Palette;

/// <summary>
/// Provides color palette services for the BranoZo resources.
/// </summary>
public class ColorPaletteService : IColorPaletteService
{
    /// <summary>
    /// Gets the color palette for BranoZo.
    /// </summary>
    public IColorPalette Colors { get; } = new BranoZoColorPalette();
}
