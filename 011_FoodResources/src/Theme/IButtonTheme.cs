/*
 * Integer button corner radii plus a flag saying whether corners are rounded.
 */
namespace Food.Resources.Theme;
public interface IButtonTheme
{
    int CornerRadius { get; }
    int RoundActionButtonCornerRadius { get; }
    bool HasRoundedCorners { get; }
}
