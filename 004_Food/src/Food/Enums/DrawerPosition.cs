/*
 * The two states of a drawer: extended or shrunk.
 */
namespace Food.Enums;

public enum DrawerPosition
{
    Extended = 0,

    Shrunk = 1,
}
