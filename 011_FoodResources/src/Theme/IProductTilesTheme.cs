/*
 * A badge style plus border, shadow and stroke values for product tiles.
 */
namespace Food.Resources.Theme;
public interface IProductTilesTheme
{
    Style ProductTilesBadgeStyle { get; }

    double ProductTilesBorderRadius { get; }

    float ProductTilesShadowOpacity { get; }

    int ProductTilesStrokeThickness { get; }
}
