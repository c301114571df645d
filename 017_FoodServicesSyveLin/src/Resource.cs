/*
 * Declares an empty class that inherits the Android resource designer's Resource class.
 */
namespace Food.Services.SyveLin
{
    public class Resource : _Microsoft.Android.Resource.Designer.Resource { }
}
