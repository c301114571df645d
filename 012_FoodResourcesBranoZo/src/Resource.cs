namespace Food.Resources.BranoZo;

// This file provides an overview of all the compiled, and usable, Android resources
public class Resource : _Microsoft.Android.Resource.Designer.Resource
{
}
