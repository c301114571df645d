namespace JalbeRa.Definitions
{ 
	[global::System.CodeDom.Compiler.GeneratedCodeAttribute("Xamarin.Android.Tools.BootstrapTasks", "13.1.0.7")]
	public class Resource : global::_Microsoft.Android.Resource.Designer.Resource
	{
		
		public Resource() { }
	}
}
