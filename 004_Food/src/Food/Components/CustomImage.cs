namespace Food.Components;

/// <summary>
/// What a CustomImage reports when its picture could not be fetched.
/// </summary>
public class CustomImageErrorEventArgs(string imageUrl, Exception exception) : EventArgs
{
    public string ImageUrl { get; } = imageUrl;
    public Exception Exception { get; } = exception;
}

/// <summary>
/// An image shown from a web address (ImageUrl); when the address cannot be fetched it raises Error, so its
/// owner can drop it.
/// </summary>
public class CustomImage : Image
{
    private static readonly HttpClient _http = new();

    public static readonly BindableProperty ImageUrlProperty = BindableProperty.Create(
        nameof(ImageUrl), typeof(string), typeof(CustomImage), null,
        propertyChanged: (bindable, _, value) => _ = ((CustomImage)bindable).LoadAsync((string)value));

    public event EventHandler<CustomImageErrorEventArgs> Error;

    public string ImageUrl
    {
        get => (string)GetValue(ImageUrlProperty);
        set => SetValue(ImageUrlProperty, value);
    }

    private async Task LoadAsync(string url)
    {
        if (string.IsNullOrEmpty(url))
            return;

        try
        {
            using var response = await _http.GetAsync(url, HttpCompletionOption.ResponseHeadersRead);
            response.EnsureSuccessStatusCode();
            if (url == ImageUrl)
                Dispatcher.Dispatch(() => Source = ImageSource.FromUri(new Uri(url)));
        }
        catch (Exception e) when (e is HttpRequestException or InvalidOperationException or UriFormatException or TaskCanceledException)
        {
            if (url == ImageUrl)
                Dispatcher.Dispatch(() => Error?.Invoke(this, new CustomImageErrorEventArgs(url, e)));
        }
    }
}
