/*
 * Subclasses the Android resource designer class under this namespace, adding nothing.
 */
namespace Food.Resources.Valrolia;

public class Resource : _Microsoft.Android.Resource.Designer.Resource
{
}
