/*
 * Immutable store choice for the debug page, pairing a loyalty program and a store id with the
 * text shown for it.
 */
using Food.Definitions.Enums;

namespace Food.Definitions.Models.DebugPage
{
    public class ApiConfigStore
    {
        public ApiConfigStore(LoyaltyProgramEnum loyalty, long id, string display)
        {
            Loyalty = loyalty;
            Id = id;
            Display = display;
        }

        public long Id { get; }
        public LoyaltyProgramEnum Loyalty { get; }
        public string Display { get; }
    }
}
