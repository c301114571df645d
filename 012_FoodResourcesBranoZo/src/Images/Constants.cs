/*
 * Holds a compile-time query suffix that names this assembly.
 */
namespace Food.Resources.BranoZo.Images;

internal class Constants
{
    /// <summary>
    /// Each nameof yields one namespace segment, so this reads "?assembly=Food.Resources.BranoZo",
    /// and renaming a namespace changes it.
    /// </summary>
    internal const string ResAsmSuffix = $"?assembly={nameof(Food)}.{nameof(Resources)}.{nameof(BranoZo)}";
}
