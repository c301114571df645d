/*
 * Converts a province to an integer code: Quebec gives 1, Ontario gives 2, and any other value
 * gives 0.
 */
using Food.Definitions.Enums;

namespace Food.Application.Extensions;

public static class ProvinceExtension
{
    public static int ToApi(this ProvinceEnum province)
        => province switch
        {
            ProvinceEnum.Quebec => 1,
            ProvinceEnum.Ontario => 2,
            _ => 0
        };
}
