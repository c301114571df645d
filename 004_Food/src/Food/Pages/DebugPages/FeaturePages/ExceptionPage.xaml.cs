using Food.Resources;
using Food.Services;
using JalbeRa.Controls;
using JalbeRa.Definitions.Enums;
using JalbeRa.Services;

namespace Food.Pages.DebugPages.FeaturePages;

public partial class ExceptionPage : CustomContentPage
{
	#region Services

	/// <summary>
	/// Resolved on every access rather than cached, so the page always uses whatever implementation
	/// is registered at the time of the click.
	/// </summary>
	static IReportingErrorService _reportingErrorService => DependencyService.Get<IReportingErrorService>();

	#endregion

	#region Constructors

	public ExceptionPage()
	{
		this.InitializeComponent();

		this.BindingContext = this;
	}

	#endregion

	public async void SendAsyncButton_Clicked(object sender, EventArgs e)
		=> await _reportingErrorService.ReportAsync(new Exception("Test Exception"), ExceptionType.SendAsync);

	/// <summary>
	/// Throws a managed NullReferenceException straight out of the click handler, with no
	/// HandleException wrapper around it.
	/// </summary>
	public void WithoutHandleExceptionButton_Clicked(object sender, EventArgs e)
		=> Console.WriteLine((null as object).ToString());

	public void WithHandleExceptionButton_Clicked(object sender, EventArgs e)
		=> HandleException(() => Console.WriteLine((null as object).ToString()));

	public void WithHandleNativeExceptionButton_Clicked(object sender, EventArgs args) =>
		HandleException(() => throw CreateNativeException());

	/// <summary>
	/// Throws a Java RuntimeException from the handler with no wrapper, unlike the button above
	/// that routes the same exception through HandleException.
	/// </summary>
	public void WithoutHandleNativeExceptionButton_Clicked(object sender, EventArgs args) =>
		throw CreateNativeException();

	/// <summary>
	/// A Java exception on Android; elsewhere (no Java runtime) a managed one with the same message.
	/// </summary>
	private static Exception CreateNativeException() =>
#if ANDROID
		new Java.Lang.RuntimeException("Test Android Native Crash");
#else
		new InvalidOperationException("Test Android Native Crash");
#endif
}
