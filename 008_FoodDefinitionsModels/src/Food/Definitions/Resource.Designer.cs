namespace Food.Definitions {
    
    
    /// <summary>
    ///  Fake class to satisfy type dependency of MAUI Xaml schema artifacts
    /// </summary>
    public class Resource : _Microsoft.Android.Resource.Designer.Resource {
    }
}
