/*
 * Exposes three app keys as read-only strings, one property for each key.
 */
namespace Food.Services.AlviRel
{
    public interface IAlviRelConfig
    {
        string AppKeyValrolia { get; }
        string AppKeySyvelin { get; }
        string AppKeyBranoZo { get; }
    }
}
