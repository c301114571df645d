/*
 * Shows an activity indicator in place of a CustomButton's content while work runs, by making its
 * text colors transparent and swapping its image for an empty FontImageSource, then restoring the
 * saved values. SetupAsync builds the handle on the main thread and DisposeAsync undoes the
 * changes there too, so callers wrap the awaited work in await using. The constructor and
 * DisposeAsync share the saved colors, image and binding context.
 */
using System;
using System.Linq.Expressions;
using System.Threading.Tasks;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Graphics;
using JalbeRa.Helpers;
using JalbeRa.Services;

namespace JalbeRa.Controls
{
	public class IndicatorHandleAsync : IAsyncDisposable
	{
		private readonly CustomButton _button;
		private readonly ActivityIndicator _indicator;
		private readonly Color _originalTextColor;
		private readonly Color _originalTextDisabledColor;
		private readonly Color _originalTextPressedColor;

		/// <summary>
		/// Set only when the normal text color is bound; the button's binding context is then
		/// detached so that binding stops feeding it while the colors are transparent.
		/// </summary>
		private readonly bool _usingBinding;
		private readonly object _originalBindingContext;

		private readonly string _originalButtonText;
		private readonly ImageSource _originalImageSource;

		private static IThreadService _threadService => DependencyService.Get<IThreadService>();

		/// <summary>
		/// Protected so instances come from SetupAsync, which runs this on the main thread because
		/// it changes UI state.
		/// </summary>
		protected IndicatorHandleAsync(CustomButton button, ActivityIndicator indicator)
		{
			_button = button;
			_indicator = indicator;

			if (_button.AsWhiteBox().GetIsBound(CustomButton.TextNormalColorProperty))
			{
				_usingBinding = true;
				_originalBindingContext = _button.BindingContext;

				BindableObject.SetInheritedBindingContext(_button, null);
			}

			_originalButtonText = _button.Text;
			_originalImageSource = _button.ImageSource;

			_originalTextColor = _button.TextColor;
			_originalTextDisabledColor = _button.TextDisabledColor;
			_originalTextPressedColor = _button.TextPressedColor;

			_button.SetValue(CustomButton.TextNormalColorProperty, Colors.Transparent);
			_button.SetValue(CustomButton.TextDisabledColorProperty, Colors.Transparent);
			_button.SetValue(CustomButton.TextPressedColorProperty, Colors.Transparent);
			_button.SetValue(Button.ImageSourceProperty, new FontImageSource());

			_indicator.IsRunning = true;
			_indicator.IsVisible = true;
		}

		public static async ValueTask<IndicatorHandleAsync> SetupAsync(CustomButton button, ActivityIndicator indicator)
		{
			return await _threadService.InvokeOnMainThreadAsync(() =>
			{
				return new IndicatorHandleAsync(button, indicator);
			});
		}

		public async ValueTask DisposeAsync()
		{
			await _threadService.InvokeOnMainThreadAsync(() =>
			{
				_indicator.IsVisible = false;
				_indicator.IsRunning = false;

				_button.SetValue(CustomButton.TextNormalColorProperty, _originalTextColor);
				_button.SetValue(CustomButton.TextDisabledColorProperty, _originalTextDisabledColor);
				_button.SetValue(CustomButton.TextPressedColorProperty, _originalTextPressedColor);
				_button.SetValue(Button.ImageSourceProperty, _originalImageSource);
				// The context is reattached only when it was detached, so a button without that
				// binding keeps whatever context it inherits.
				if (_usingBinding)
				{
					BindableObject.SetInheritedBindingContext(_button, _originalBindingContext);
				}
			});
		}
	}
}
