namespace JalbeRa.Controls;

public partial class CustomEditorHandler
{
	
}
