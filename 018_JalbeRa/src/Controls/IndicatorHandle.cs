/*
 * Replaces a button's text and image with a running activity indicator for the lifetime of an
 * async scope. SetupAsync builds the handle on the main thread, and the constructor saves the
 * button's text and image, blanks them and shows the indicator. DisposeAsync, also on the main
 * thread, hides the indicator and puts the saved values back, so the handle fits an await using
 * block.
 */
using System.Threading.Tasks;
using JalbeRa.Services;
using Microsoft.Maui.Controls;

namespace JalbeRa.Controls;

public class IndicatorHandle : IAsyncDisposable
{
	private readonly Button _button;
	private readonly ActivityIndicator _indicator;
	private readonly string _originalButtonText;
	private readonly ImageSource _originalImageSource;

	private static IThreadService _threadService => DependencyService.Get<IThreadService>();

	protected internal IndicatorHandle(Button button, ActivityIndicator indicator)
	{
		_button = button;
		_indicator = indicator;

		_originalButtonText = _button.Text;
		_originalImageSource = _button.ImageSource;

		_button.Text = string.Empty;
		// An empty FontImageSource stands in for the image while busy; the saved source comes back
		// on dispose.
		_button.ImageSource = new FontImageSource();

		_indicator.IsRunning = true;
		_indicator.IsVisible = true;
	}

	public static async ValueTask<IndicatorHandle> SetupAsync(Button button, ActivityIndicator indicator)
	{
		return await _threadService.InvokeOnMainThreadAsync(() => new IndicatorHandle(button, indicator));
	}

	/// <summary>
	/// Restores exactly what the constructor captured; calling it again just repeats the same
	/// restore.
	/// </summary>
	public async ValueTask DisposeAsync()
	{
		await _threadService.InvokeOnMainThreadAsync(
			() =>
			{
				_indicator.IsVisible = false;
				_indicator.IsRunning = false;

				_button.Text = _originalButtonText;
				_button.ImageSource = _originalImageSource;
			});
	}
}
