/*
 * Exposes the Android resource designer class under this library's namespace.
 */
namespace Food.Dal.FileStorage;

public class Resource : _Microsoft.Android.Resource.Designer.Resource
{
}
