/*
 * Normal starts at 1, so an unset ElementState holds 0, which names no member.
 */
namespace JalbeRa.Definitions.Enums
{
    public enum ElementState
    {
        Normal = 1,
        Error,
    }
}
