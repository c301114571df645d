/*
 * Keeps the path of the current in-app link, set from an incoming link.
 */
namespace Food.Caches;

public interface IDeepLinkCache
{
    string? CurrentAppLink { get; }

    void SetCurrentAppLink(Uri? appLink);
}
