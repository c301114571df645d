/*
 * Static helpers map a nullable category group to its category name with a found flag, to a plain
 * object, or to itself paired with a flag.
 */
using Food.Application.ViewModels.Stores;

namespace Food.Components.Stores
{
    public partial class StoreDetails
    {
        private sealed partial class CategorySelectors
        {
            private static (string, bool) ToCategoryEntry(StoreServicesCategoryGroup? group)
            {
                if (group != null)
                    return (group.Category, true);
                // A null group gives the tuple default, (null, false).
                return default;
            }

            private static object? AsItem(StoreServicesCategoryGroup? group)
            {
                return group;
            }

            private static (StoreServicesCategoryGroup?, bool) ToSelectedEntry(StoreServicesCategoryGroup? group)
            {
                // The flag stays true even for a null group.
                return (group, true);
            }
        }
    }
}
