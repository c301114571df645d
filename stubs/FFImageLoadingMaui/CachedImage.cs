// Stand-in for FFImageLoading.Maui's CachedImage (the package is not served): MAUI's Image shows the picture (the
// loading placeholder while a web image is fetched, the error placeholder when it fails); the fetch here reports
// Success with the picture's size, or Error.
using FFImageLoading.Args;
using FFImageLoading.Work;
using Microsoft.Maui.Controls;

namespace FFImageLoading.Maui;

public class CachedImage : Image
{
    static readonly HttpClient _http = new();

    public static readonly BindableProperty CacheDurationProperty = BindableProperty.Create(
        nameof(CacheDuration), typeof(TimeSpan?), typeof(CachedImage), null);

    public static readonly BindableProperty LoadingPriorityProperty = BindableProperty.Create(
        nameof(LoadingPriority), typeof(LoadingPriority), typeof(CachedImage), LoadingPriority.Normal);

    public static readonly BindableProperty LoadingPlaceholderProperty = BindableProperty.Create(
        nameof(LoadingPlaceholder), typeof(ImageSource), typeof(CachedImage), null);

    public static readonly BindableProperty ErrorPlaceholderProperty = BindableProperty.Create(
        nameof(ErrorPlaceholder), typeof(ImageSource), typeof(CachedImage), null);

    /// <summary>
    /// Transformations, CacheDuration and LoadingPriority are stored but never read in this stub.
    /// The picture is shown untransformed and fetched in no set order. FFImageLoading instead
    /// applies each transformation to the picture, keeps it cached for CacheDuration and orders
    /// loads by priority.
    /// </summary>
    public static readonly BindableProperty TransformationsProperty = BindableProperty.Create(
        nameof(Transformations), typeof(List<ITransformation>), typeof(CachedImage), null,
        defaultValueCreator: _ => new List<ITransformation>());

    ImageSource? _requested;

    public event EventHandler<SuccessEventArgs>? Success;
    public event EventHandler<CachedImageEvents.ErrorEventArgs>? Error;

    public TimeSpan? CacheDuration
    {
        get => (TimeSpan?)GetValue(CacheDurationProperty);
        set => SetValue(CacheDurationProperty, value);
    }

    public LoadingPriority LoadingPriority
    {
        get => (LoadingPriority)GetValue(LoadingPriorityProperty);
        set => SetValue(LoadingPriorityProperty, value);
    }

    public ImageSource? LoadingPlaceholder
    {
        get => (ImageSource?)GetValue(LoadingPlaceholderProperty);
        set => SetValue(LoadingPlaceholderProperty, value);
    }

    public ImageSource? ErrorPlaceholder
    {
        get => (ImageSource?)GetValue(ErrorPlaceholderProperty);
        set => SetValue(ErrorPlaceholderProperty, value);
    }

    public List<ITransformation> Transformations
    {
        get => (List<ITransformation>)GetValue(TransformationsProperty);
        set => SetValue(TransformationsProperty, value);
    }

    protected override void OnPropertyChanged(string? propertyName = null)
    {
        base.OnPropertyChanged(propertyName);

        // A placeholder shown here is itself a Source change: only a source the caller set starts a load.
        if (propertyName == SourceProperty.PropertyName && !ReferenceEquals(Source, LoadingPlaceholder)
            && !ReferenceEquals(Source, ErrorPlaceholder) && !ReferenceEquals(Source, _requested))
        {
            _requested = Source;
            _ = LoadAsync(Source);
        }
    }

    async Task LoadAsync(ImageSource? source)
    {
        if (source is not UriImageSource { Uri: { } uri })
            return;

        if (LoadingPlaceholder is { } loading)
            Show(loading);

        try
        {
            // Each load here is a plain HTTP download with no memory or disk cache, so the same
            // address is fetched again every time. FFImageLoading serves a repeat load from its
            // cache.
            var bytes = await _http.GetByteArrayAsync(uri).ConfigureAwait(false);
            if (!ReferenceEquals(source, _requested))
                return;

            var (width, height) = ImageInformation.ReadSize(bytes);
            Dispatch(() => Show(source));
            Success?.Invoke(this, new SuccessEventArgs(new ImageInformation(uri.AbsoluteUri, width, height)));
        }
        catch (Exception e) when (e is HttpRequestException or TaskCanceledException or InvalidOperationException)
        {
            if (!ReferenceEquals(source, _requested))
                return;

            if (ErrorPlaceholder is { } error)
                Dispatch(() => Show(error));
            Error?.Invoke(this, new CachedImageEvents.ErrorEventArgs(e));
        }
    }

    void Show(ImageSource source)
    {
        if (!ReferenceEquals(Source, source))
            Source = source;
    }

    void Dispatch(Action action)
    {
        if (Dispatcher is { IsDispatchRequired: true } dispatcher)
            dispatcher.Dispatch(action);
        else
            action();
    }
}

public static class CachedImageEvents
{
    public class ErrorEventArgs(Exception exception) : EventArgs
    {
        public Exception Exception { get; } = exception;
    }
}
