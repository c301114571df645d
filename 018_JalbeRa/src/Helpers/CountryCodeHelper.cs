/*
 * Resolves two- or three-letter country codes to RegionInfo, so codes of either length can be
 * compared with one another.
 */
namespace JalbeRa.Helpers;

public static class CountryCodeHelper
{
    /// <summary>
    /// Null or any length other than three throws. Otherwise the first specific culture whose
    /// region's three-letter ISO name matches wins, with case ignored through ToUpper, and no match
    /// throws.
    /// </summary>
    public static System.Globalization.RegionInfo ConvertThreeCharCountryCode(string countryCode)
    {
        if (countryCode == null || countryCode.Length != 3)
        {
            throw new System.ArgumentException("CountryCode must be three letters.");
        }

        var cultures = System.Globalization.CultureInfo.GetCultures(System.Globalization.CultureTypes.SpecificCultures);

        foreach (var culture in cultures)
        {
            var regionInfo = new System.Globalization.RegionInfo(culture.Name);

            if (regionInfo.ThreeLetterISORegionName
                    .ToUpper() == countryCode.ToUpper())
            {
                return regionInfo;
            }
        }

        throw new System.ArgumentException("Invalid country code.");
    }
    
    public static System.Globalization.RegionInfo ConvertToRegionInfo(string countryCode)
    {
        // Null, or any length other than two or three, yields null rather than throwing.
        return countryCode?.Length switch
        {
            2 => new System.Globalization.RegionInfo(countryCode),
            3 => ConvertThreeCharCountryCode(countryCode),
            _ => null,
        };
    }
    
    public static bool CompareCountryCode(string countryCode1, string countryCode2)
    {
        var region1 = ConvertToRegionInfo(countryCode1);
        var region2 = ConvertToRegionInfo(countryCode2);

        // Codes of unsupported length compare unequal, while an unknown code of a supported length
        // throws from the conversion instead.
        if (region1 == null
            || region2 == null)
        {
            return false;
        }
        
        return region1.Equals(region2);
    }
}
