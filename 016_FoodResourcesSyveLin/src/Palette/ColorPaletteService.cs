/*
 * Exposes one SyveLin palette, created in the constructor and never replaced because Colors is
 * get-only.
 */
using Food.Resources.Palette;

namespace Food.Resources.SyveLin.Palette
{
    public class ColorPaletteService : IColorPaletteService
    {
        public IColorPalette Colors { get; }

        public ColorPaletteService() => Colors = new SyveLinColorPalette();
    }
}
