#pragma warning disable 1591

namespace Food.Gateway.APIClient {
    public class Resource : global::_Microsoft.Android.Resource.Designer.Resource {
    }
}
#pragma warning restore 1591
