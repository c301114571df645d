/*
 * Holds an assembly-qualifying suffix for resource references in this library.
 */
namespace Food.Resources.Valrolia.Images;

public class Constants
{
    public const string ResAsmSuffix = "?assembly=Food.Resources.Valrolia";
}
