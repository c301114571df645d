/*
 * Provinces for a branch; QC_ON is its own value, not a combination of flags.
 */
namespace Food.Gateway.APIClient.Enums
{
    public enum BranchProvinceEnum
    {
        ON,
        QC,
        QC_ON
    }
}
