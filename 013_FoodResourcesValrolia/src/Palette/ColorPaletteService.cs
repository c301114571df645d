/*
 * Exposes one Valrolia palette, created once in the constructor, through Colors.
 */
using Food.Resources.Palette;

namespace Food.Resources.Valrolia.Palette;

public class ColorPaletteService : IColorPaletteService
{
    public IColorPalette Colors { get; }

    public ColorPaletteService() => Colors = new ValroliaColorPalette();
}
