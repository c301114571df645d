using _Microsoft.Android.Resource.Designer;

namespace Food.Application;

public class Resource : _Microsoft.Android.Resource.Designer.Resource
{
}
