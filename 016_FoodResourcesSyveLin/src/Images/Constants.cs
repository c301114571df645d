/*
 * Holds a query-style suffix that names this resource assembly.
 */
namespace Food.Resources.SyveLin.Images
{
    internal class Constants
    {
        internal const string ResAsmSuffix = "?assembly=Food.Resources.SyveLin";
    }
}
