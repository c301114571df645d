namespace JalbeRa
{
	public class Resource : _Microsoft.Android.Resource.Designer.Resource
	{
		
		public Resource()
		{
		}
	}
}
