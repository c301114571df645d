/*
 * Gives access to an IColorPalette through one read-only property.
 */
namespace Food.Resources.Palette;

public interface IColorPaletteService
{
    IColorPalette Colors { get; }
}
