/*
 * Exposes one read-only double: the vertical offset for a cart indicator.
 */
namespace Food.Views.OffersViews;

public interface IHeader
{
    double CartIndicatorOffsetY { get; }
}
