using JalbeRa.Services;
using System.Runtime.CompilerServices;

namespace JalbeRa.Controls;

[XamlCompilation(XamlCompilationOptions.Compile)]
public class CustomScrollView : ScrollView
{
	protected static IDefaultStyleService _defaultStyleService 
		=> DependencyService.Get<IDefaultStyleService>();

	public CustomScrollView()
	{
		// The service may be unregistered, so a null service or null style leaves Style as it is.
		var defaultStyle = _defaultStyleService?.GetDefaultStyle<CustomScrollView>(this);

		if (defaultStyle is not null)
		{
			Style = defaultStyle;
		}
	}

	/// <summary>
	/// Passes every property change on to the handler when it is a CustomScrollViewHandler;
	/// otherwise only the base handling runs.
	/// </summary>
	protected override void OnPropertyChanged([CallerMemberName] string propertyName = null)
	{
		base.OnPropertyChanged(propertyName);

#if ANDROID
		(Handler as CustomScrollViewHandler)?.OnPropertyChanged(propertyName);
#endif

		// While the shared lock is in use the content ignores taps.
		if (propertyName == nameof(IsLockInUse))
			InputTransparent = IsLockInUse;
	}

	/// <summary>
	/// The lock flag of the custom pages and views, bound so that the scroll view's content
	/// ignores taps while their lock is in use.
	/// </summary>
	public static readonly BindableProperty IsLockInUseProperty = CustomContentPage.IsLockInUseProperty;

	public bool IsLockInUse
	{
		get => (bool)GetValue(IsLockInUseProperty);
		set => SetValue(IsLockInUseProperty, value);
	}

	public bool WatchScrollPosition
	{
		get => (bool)GetValue(WatchScrollPositionProperty);
		set => SetValue(WatchScrollPositionProperty, value);
	}
	public static readonly BindableProperty WatchScrollPositionProperty =
		BindableProperty<CustomScrollView>.Create<bool>(x => x.WatchScrollPosition, false, (scrollView, oldValue, enabled) =>
		{
			if (enabled)
			{
				scrollView.PropertyChanged += scrollView.ScrollPositionChanged;
			}
			else
			{
				scrollView.PropertyChanged -= scrollView.ScrollPositionChanged;
			}
			// Recomputed right away so the flags are current when watching starts, and left as
			// they were when it stops.
			scrollView.UpdateIsAtBottom();
			scrollView.UpdateIsAtRightEnd();
		});

	public bool IsAtBottom
	{
		get => (bool)GetValue(IsAtBottomProperty);
		set => SetValue(IsAtBottomProperty, value);
	}
	static readonly BindableProperty IsAtBottomProperty =
		BindableProperty<CustomScrollView>.Create<bool>(x => x.IsAtBottom, false);

	public bool IsAtRightEnd
	{
		get => (bool)GetValue(IsAtRightEndProperty);
		set => SetValue(IsAtRightEndProperty, value);
	}
	static readonly BindableProperty IsAtRightEndProperty =
		BindableProperty<CustomScrollView>.Create<bool>(x => x.IsAtRightEnd, false);

	private void ScrollPositionChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
	{
		switch (e.PropertyName)
		{
			case nameof(ScrollX):
				UpdateIsAtRightEnd();
				break;
			case nameof(ScrollY):
				UpdateIsAtBottom();
				break;
			// A content size change moves the end positions, so both flags are recomputed even
			// when the offset is unchanged.
			case nameof(ContentSize):
				UpdateIsAtBottom();
				UpdateIsAtRightEnd();
				break;
		}
	}

	private void UpdateIsAtBottom()
	{
		// Treated as at the bottom when within one unit of the maximum offset (ContentSize.Height
		// - Height), so fractional layout values still count. Example: content 1000, height 400,
		// ScrollY 599.5 gives true.
		IsAtBottom = Math.Abs(ScrollY - (ContentSize.Height - Height)) <= 1;
	}

	private void UpdateIsAtRightEnd()
	{
		// Same one-unit tolerance against the maximum horizontal offset, ContentSize.Width -
		// Width.
		IsAtRightEnd = Math.Abs(ScrollX - (ContentSize.Width - Width)) <= 1;
	}

	public async Task ScrollToBottomAsync(bool animated)
	{
		// Scrolls to the full content height while keeping the horizontal offset; the target is
		// past the maximum offset whenever the view has height.
		await ScrollToAsync(ScrollX, ContentSize.Height, animated);
	}

	public bool IOS_UIScrollViewContentInsetAdjustmentBehavior
	{
		get => (bool)GetValue(IOS_UIScrollViewContentInsetAdjustmentBehaviorProperty);
		set => SetValue(IOS_UIScrollViewContentInsetAdjustmentBehaviorProperty, value);
	}
	public static readonly BindableProperty IOS_UIScrollViewContentInsetAdjustmentBehaviorProperty =
		BindableProperty.Create(nameof(IOS_UIScrollViewContentInsetAdjustmentBehavior), typeof(bool), typeof(CustomScrollView), defaultValue: true, BindingMode.OneWay);
}
