/*
 * Describes app-wide settings as get-only properties: the store type and its URL, a SQLite
 * connection-string path, a text resource suffix, and values that identify requests.
 */
using Food.Definitions.Enums;

namespace Food.Services.AppConfigs
{
    public interface IAppConfigsService
    {
        FoodStoreEnum StoreType { get; }
        string StoreURL { get; }
        string SQLiteConnectionStringPath { get; }
        string TextResourcePathSuffix { get; }
        string UtmSource { get; }
        string UserAgent { get; }
        string DeepLinkDomainHost { get; }

    }
}
