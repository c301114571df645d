namespace Food.Services.BranoZo
{
    public class Resource : _Microsoft.Android.Resource.Designer.Resource
    {
    }
}
