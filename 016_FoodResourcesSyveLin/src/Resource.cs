/*
 * Exposes the Android designer's generated resource IDs under this library's namespace.
 */
namespace Food.Resources.SyveLin;

public class Resource : _Microsoft.Android.Resource.Designer.Resource
{
}
