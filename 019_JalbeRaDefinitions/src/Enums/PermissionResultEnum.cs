/*
 * Permission outcomes. Unkown comes first, so an unset result defaults to it.
 */
namespace JalbeRa.Definitions.Enums
{
    public enum PermissionResultEnum
    {
        Unkown,
        Granted,
        Denied,
        Cancelled,
    }
}
