#pragma warning disable 1591

namespace Food.Valrolia {
	
	public partial class Resource : global::_Microsoft.Android.Resource.Designer.ResourceConstant {
		
		public Resource() {
		}
	}
}
