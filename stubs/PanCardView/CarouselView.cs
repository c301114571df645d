// Stand-in for PanCardView's CarouselView (the package is not served): MAUI's CarouselView, plus the slide show
// (moves to the next item every SlideShowDuration ms while the view is loaded) and child controls such as the
// indicators, which are bound to it.
using Microsoft.Maui.Controls;
using Microsoft.Maui.Dispatching;
using PanCardView.Controls;

namespace PanCardView;

[ContentProperty(nameof(Children))]
public class CarouselView : Microsoft.Maui.Controls.CarouselView
{
    public static readonly BindableProperty SlideShowDurationProperty = BindableProperty.Create(
        nameof(SlideShowDuration), typeof(int), typeof(CarouselView), 0,
        propertyChanged: (b, _, _) => ((CarouselView)b).RestartSlideShow());

    IDispatcherTimer? _timer;

    public CarouselView()
    {
        var children = new System.Collections.ObjectModel.ObservableCollection<View>();
        children.CollectionChanged += (_, e) =>
        {
            foreach (var indicators in e.NewItems?.OfType<IndicatorsControl>() ?? [])
                IndicatorView = indicators;
        };
        Children = children;
        Loaded += (_, _) => RestartSlideShow();
        Unloaded += (_, _) => StopSlideShow();
    }

    public IList<View> Children { get; }

    /// <summary>
    /// Milliseconds each item stays before the next one is shown; 0 turns the slide show off.
    /// </summary>
    public int SlideShowDuration
    {
        get => (int)GetValue(SlideShowDurationProperty);
        set => SetValue(SlideShowDurationProperty, value);
    }

    /// <summary>
    /// Moves to the next item, back to the first after the last.
    /// </summary>
    public void ShowNext()
    {
        var count = ItemsSource?.Cast<object>().Count() ?? 0;
        if (count > 1)
            Position = (Position + 1) % count;
    }

    void RestartSlideShow()
    {
        StopSlideShow();
        if (SlideShowDuration <= 0 || !IsLoaded || Dispatcher is null)
            return;

        _timer = Dispatcher.CreateTimer();
        _timer.Interval = TimeSpan.FromMilliseconds(SlideShowDuration);
        _timer.Tick += (_, _) => ShowNext();
        _timer.Start();
    }

    void StopSlideShow()
    {
        _timer?.Stop();
        _timer = null;
    }
}
