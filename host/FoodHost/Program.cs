// The host example, no part of the app: does for one head of the grocery app what Android does for it. Android's
// MainApplication calls the head's MauiProgram.CreateMauiApp() with the platform's services in place, the activity
// creates the app's window and the screen shows its page. Here the console is the screen: the page the window shows
// is printed (its type and its texts, the actions numbered) each time it changes, and the user's actions are read
// from standard input. The app keeps running until the process is stopped (or `quit`).
//   FoodHost Valrolia|BranoZo
// FOOD_SERVER_URL points the app at the server stand-in; FOOD_HOST_DATA names the app's data folder
// (default ~/.local/share/FoodHost/<head>).
using System.Net;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Text.RegularExpressions;
using FoodHost;
using JalbeRa.Controls;
using JalbeRa.Controls.Popups.Services.Implementations;
using JalbeRa.Definitions.Enums;
using Microsoft.Maui.Controls.Internals;
using ZXing.Net.Maui;
using ZXing.Net.Maui.Controls;

var heads = new Dictionary<string, Func<Action<MauiAppBuilder>, MauiApp>>(StringComparer.OrdinalIgnoreCase)
{
    ["Valrolia"] = Food.Valrolia.MauiProgram.CreateMauiApp,
    ["BranoZo"] = Food.BranoZo.MauiProgram.CreateMauiApp,
};
if (args.Length != 1 || !heads.TryGetValue(args[0], out var createMauiApp))
{
    Console.Error.WriteLine("usage: FoodHost Valrolia|BranoZo");
    return 2;
}
new Host().Run(args[0], createMauiApp);
return 0;

sealed class Host
{
    const string Help = "commands: page | tap N|text | type N text | send N | ok | cancel | finger ok|fail|cancel|lockout"
                        + " | scan code | link url | permission grant|deny | network on|off | rotate 0|90|180|270 | resume | quit";
    static readonly MethodInfo SendTapped = typeof(TapGestureRecognizer).GetMethod("SendTapped", BindingFlags.NonPublic | BindingFlags.Instance);

    readonly HostDispatcher _main = new();
    readonly List<(AlertArguments Alert, TaskCompletionSource<bool> Answer)> _alerts = [];
    readonly ConditionalWeakTable<ItemsView, Dictionary<object, Element>> _items = new();
    readonly ConditionalWeakTable<WebView, Tuple<WebViewSource, string, string>> _webPages = new();
    readonly ConditionalWeakTable<WebView, List<Button>> _webLinks = new();
    readonly ConditionalWeakTable<WebView, string> _webPosts = new();
    static readonly HttpClient WebClient = new(new HttpClientHandler { UseCookies = false });
    List<(Element Element, string Text)> _actions = [];
    Devices _devices;
    IMauiContext _context;
    Window _window;
    string _shown;
    int _reported;

    public void Run(string head, Func<Action<MauiAppBuilder>, MauiApp> createMauiApp)
    {
        var data = Environment.GetEnvironmentVariable("FOOD_HOST_DATA")
                   ?? Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "FoodHost", head);
        Directory.CreateDirectory(data);
        // The app keeps its files (the SQLite database) under LocalApplicationData, on a phone the app's own folder.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data);
        _devices = new Devices(head, Assembly.Load("Food." + head).GetName().Version!.ToString(3), data, Say);

        DispatcherProvider.SetCurrent(_main);
        var mauiApp = createMauiApp(builder =>
        {
            _devices.Register(builder.Services);
            builder.Services.AddKeyedSingleton<Func<Page, AlertArguments, Task<bool>>>("Microsoft.Maui.Controls.DisplayAlert", (_, _) => Alert);
            builder.Services.AddSingleton<Microsoft.Maui.Animations.ITicker>(new HostTicker(_main));
        });
        _devices.RegisterJalbeRa();
        _context = new MauiContext(mauiApp.Services.CreateScope().ServiceProvider);
        _main.Dispatch(() =>
        {
            var app = mauiApp.Services.GetRequiredService<IApplication>();
            HostPageHandler.Attach((Element)app, _context);
            _window = (Window)app.CreateWindow(new ActivationState(_context));
            HostPageHandler.Attach(_window, _context);
            HostScrollViews.Attach(_window);
            // A phone lays out what is added to the screen before its next frame, as the host does then, not only
            // when it next reads the screen.
            var laying = false;
            _window.DescendantAdded += (_, _) =>
            {
                if (!laying)
                    _main.Dispatch(() => { laying = false; if (ShownPage() is { } page) LayOut(page); });
                laying = true;
            };
            Show();
        });
        using var screen = new Timer(_ => _main.Dispatch(Show), null, 300, 300);
        new Thread(() => { for (string line; (line = Console.ReadLine()) != null;) { var l = line; _main.Dispatch(() => Command(l)); } }) { IsBackground = true }.Start();
        _main.Run(e => Say($"error: {e}"));
    }

    static void Say(string text) => Console.WriteLine("-- " + text);

    Task<bool> Alert(Page page, AlertArguments alert)
    {
        var answer = new TaskCompletionSource<bool>();
        _alerts.Add((alert, answer));
        Say($"alert: {alert.Title} | {alert.Message} | " + (alert.Accept is null ? $"ok: {alert.Cancel}" : $"ok: {alert.Accept} | cancel: {alert.Cancel}"));
        return answer.Task;
    }

    /// <summary>The page the screen shows: the top popup, else the top modal page, else the navigation's current page.</summary>
    Page ShownPage()
    {
        var root = _window?.Page;
        if (root is null)
            return null;
        foreach (var page in new[] { root }.Concat(root.Navigation.NavigationStack).Concat(root.Navigation.ModalStack))
            HostPageHandler.Attach(page, _context);
        Page shown = PopupNavigation.Instance.PopupStack.LastOrDefault() ?? root.Navigation.ModalStack.LastOrDefault() ?? root;
        while (shown is NavigationPage navigation)
            shown = navigation.CurrentPage;
        return shown;
    }

    void Show()
    {
        // What the app hands its crash reporting (its exception handler's reports) prints as it comes.
        foreach (var error in Microsoft.AppCenter.Crashes.Crashes.TrackedErrors.Skip(_reported))
        {
            _reported++;
            var cause = error.Exception.GetBaseException();
            Say($"crash report: {cause.GetType().Name}: {cause.Message} {cause.StackTrace?.Split('\n').FirstOrDefault()?.Trim()}");
        }
        var page = ShownPage();
        if (page is null)
            return;
        var actions = new List<(Element, string)>();
        var lines = new List<string>();
        // The navigation bar's back arrow, where the page's navigation bar shows one.
        if (page.Parent is NavigationPage bar && bar.Navigation.NavigationStack.Count > 1 && NavigationPage.GetHasNavigationBar(page) && NavigationPage.GetHasBackButton(page))
        {
            actions.Add((bar, "navigation bar: back"));
            lines.Add($"[{actions.Count}] navigation bar: back");
        }
        Describe(page, lines, actions);
        var text = $"== {page.GetType().FullName} {Clean(page.Title)}\n" + string.Concat(lines.Select(l => $"   {l}\n"));
        _actions = actions;
        if (text != _shown)
            Console.Write(_shown = text);
    }

    /// <summary>The screen's layout pass: an element shown gets its size (the one it asks for, else a nominal one).</summary>
    static void Size(Element element)
    {
#pragma warning disable CS0618
        if (element is VisualElement { Width: < 0 } shown)
            shown.Layout(new Rect(0, 0, shown.WidthRequest > 0 ? shown.WidthRequest : 360, shown.HeightRequest > 0 ? shown.HeightRequest : 40));
#pragma warning restore CS0618
    }

    /// <summary>The layout pass alone, over the elements shown.</summary>
    void LayOut(Element element)
    {
        if (element is VisualElement { IsVisible: false })
            return;
        Size(element);
        foreach (var child in Children(element))
            LayOut(child);
    }

    void Describe(Element element, List<string> lines, List<(Element, string)> actions)
    {
        if (element is VisualElement { IsVisible: false })
            return;
        Size(element);
        void Act(string text) { actions.Add((element, text)); lines.Add($"[{actions.Count}] {text}"); }
        var tappable = element is View view && view.GestureRecognizers.OfType<TapGestureRecognizer>().Any()
                       || element.Parent is SelectableItemsView { SelectionMode: not SelectionMode.None };
        var inner = tappable ? [] : lines;
        switch (element)
        {
            case Button button: Act($"button: {Name(button)}"); break;
            case Picker picker: Act($"picker: {Clean(picker.SelectedIndex < 0 ? "" : picker.Items[picker.SelectedIndex])} ({string.Join(" | ", picker.Items.Select(i => Clean(i)))})"); break;
            case InputView input: Act($"entry: {Clean(input.Text)} ({Clean(input.Placeholder)})"); break;
            case Switch toggle: Act($"switch: {(toggle.IsToggled ? "on" : "off")}"); break;
            case CheckBox box: Act($"checkbox: {(box.IsChecked ? "on" : "off")}"); break;
            case RadioButton radio: Act($"radio: {(radio.IsChecked ? "on" : "off")} {Clean(radio.Content as string)}"); break;
            case DatePicker date: inner.Add($"date: {date.Date:yyyy-MM-dd}"); break;
            case TimePicker time: inner.Add($"time: {time.Time:hh\\:mm}"); break;
            case Slider slider: inner.Add($"slider: {slider.Value} ({slider.Minimum} to {slider.Maximum})"); break;
            case ProgressBar: inner.Add("progress bar"); break;
            case Image { Source: { } source }: inner.Add($"image: {source switch { FileImageSource f => f.File, UriImageSource u => u.Uri, FontImageSource g => Clean(g.Glyph), _ => source.GetType().Name }}"); break;
            case BarcodeGeneratorView code: inner.Add($"barcode: {Read(code)}"); break;
            case WebView web:
                inner.Add("web view: " + WebPage(web));
                foreach (var link in _webLinks.TryGetValue(web, out var links) ? links : [])
                    Describe(link, inner, actions);
                break;
            case Label label when Clean(label.FormattedText?.ToString() ?? label.Text, label.TextType == TextType.Html) is { Length: > 0 } text: inner.Add(text); break;
        }
        foreach (var child in Children(element))
            Describe(child, inner, actions);
        if (tappable)
            Act("tap: " + string.Join(" | ", inner));
    }

    /// <summary>What a web view shows. The platform's web view loads each new source, with the cookies the app handed
    /// it (WebView.Cookies: the app's session) and those the site sets, and tells the view it navigated. Each link of
    /// the page is an action that loads the page it leads to, each button of a form one that sends the form; the messages
    /// its scripts post to the app's injected object reach the app once the page has loaded.</summary>
    string WebPage(WebView web)
    {
        var url = (web.Source as UrlWebViewSource)?.Url;
        if (url is null)
            return "(no page)";
        var post = _webPosts.TryGetValue(web, out var posted) && posted == url;
        if (_webPages.TryGetValue(web, out var page) && page.Item1 == web.Source && page.Item2 == url)
            return page.Item3;
        _webPosts.Remove(web);
        _webPages.AddOrUpdate(web, Tuple.Create(web.Source, url, url + " (loading)"));
        var navigating = new WebNavigatingEventArgs(WebNavigationEvent.NewPage, web.Source, url);
        ((IWebViewController)web).SendNavigating(navigating);
        if (navigating.Cancel)
            return url + " (not loaded: the app took it)";
        var request = new HttpRequestMessage(post ? HttpMethod.Post : HttpMethod.Get, url);
        var cookies = web.Cookies ??= new CookieContainer();
        if (cookies.GetCookieHeader(request.RequestUri!) is { Length: > 0 } cookie)
            request.Headers.Add("Cookie", cookie);
        WebClient.SendAsync(request).ContinueWith(async answer =>
        {
            var html = answer.IsCompletedSuccessfully ? Regex.Match(await answer.Result.Content.ReadAsStringAsync(), "<body.*", RegexOptions.Singleline).Value : "";
            foreach (var set in answer.IsCompletedSuccessfully && answer.Result.Headers.TryGetValues("Set-Cookie", out var sets) ? sets : [])
                cookies.SetCookies(request.RequestUri!, set);
            var (text, result) = answer.IsCompletedSuccessfully
                ? ($"{(int)answer.Result.StatusCode}: {Clean(Regex.Replace(html, "<script>.*?</script>", ""), true)}",
                    answer.Result.IsSuccessStatusCode ? WebNavigationResult.Success : WebNavigationResult.Failure)
                : (answer.Exception!.GetBaseException().Message, WebNavigationResult.Failure);
            _main.Dispatch(() =>
            {
                _webPages.AddOrUpdate(web, Tuple.Create(navigating.Source, url, $"{url} {text}"));
                _webLinks.AddOrUpdate(web, Regex.Matches(html, "<a [^>]*href=\"([^\"]*)\"[^>]*>(.*?)</a>", RegexOptions.Singleline).Select(link =>
                {
                    var to = new Uri(new Uri(url), WebUtility.HtmlDecode(link.Groups[1].Value)).AbsoluteUri;
                    var button = new Button { Text = "link: " + Clean(link.Groups[2].Value, true) };
                    button.Clicked += (_, _) => web.Source = new UrlWebViewSource { Url = to };
                    return button;
                }).Concat(Regex.Matches(html, "<form([^>]*)>.*?<button[^>]*>(.*?)</button>", RegexOptions.Singleline).Select(form =>
                {
                    var action = Regex.Match(form.Groups[1].Value, "action=\"([^\"]*)\"") is { Success: true } a ? a.Groups[1].Value : url;
                    var to = new Uri(new Uri(url), WebUtility.HtmlDecode(action)).AbsoluteUri;
                    var button = new Button { Text = Clean(form.Groups[2].Value, true) };
                    button.Clicked += (_, _) =>
                    {
                        if (form.Groups[1].Value.Contains("method=\"post\""))
                            _webPosts.AddOrUpdate(web, to);
                        web.Source = new UrlWebViewSource { Url = to };
                    };
                    return button;
                })).Concat(Regex.Matches(html, "<button[^>]*onclick=\"([\\w$]+)\\.postMessage\\('([^']*)'\\)\"[^>]*>(.*?)</button>", RegexOptions.Singleline)
                    .Where(post => post.Groups[1].Value == (web as AdvancedCustomWebView)?.InjectedObjectName).Select(post =>
                {
                    // The page's call to the object the app injected under its name: Android's bridge hands the
                    // message to the web view on the main thread.
                    var message = WebUtility.HtmlDecode(post.Groups[2].Value);
                    var button = new Button { Text = Clean(post.Groups[3].Value, true) };
                    button.Clicked += (_, _) => ((AdvancedCustomWebView)web).ReceiveMessage(message);
                    return button;
                })).ToList());
                ((IWebViewController)web).SendNavigated(new WebNavigatedEventArgs(WebNavigationEvent.NewPage, web.Source, url, result));
                // What the page's scripts post to the injected object as it loads (the site's report of what was done).
                foreach (Match post in Regex.Matches(html, "<script>([\\w$]+)\\.postMessage\\('([^']*)'\\)</script>"))
                    if (post.Groups[1].Value == (web as AdvancedCustomWebView)?.InjectedObjectName)
                        ((AdvancedCustomWebView)web).ReceiveMessage(post.Groups[2].Value);
            });
        });
        return url + " (loading)";
    }

    /// <summary>A button as a user reads it: its text, else its icon, else the first text of the layout it lies over.</summary>
    static string Name(Button button) => Clean(button.Text) is { Length: > 0 } text ? text
        : Clean((button.ImageSource as FontImageSource)?.Glyph) is { Length: > 0 } icon ? icon
        : ((IVisualTreeElement)button.Parent)?.GetVisualTreeDescendants().OfType<Label>().Where(l => l.IsVisible).Select(l => Clean(l.Text)).FirstOrDefault(t => t.Length > 0) ?? "";

    /// <summary>An items view's items are made from its template, as the platform's list does for the rows it shows.</summary>
    IEnumerable<Element> Children(Element element)
    {
        if (element is not ItemsView items)
            return ((IVisualTreeElement)element).GetVisualChildren().OfType<Element>();
        var made = _items.GetOrCreateValue(items);
        var source = items.ItemsSource?.Cast<object>().ToList() ?? [];
        foreach (var gone in made.Keys.Except(source).ToList())
        {
            items.RemoveLogicalChild(made[gone]);
            made.Remove(gone);
        }
        foreach (var item in source.Where(item => !made.ContainsKey(item)))
        {
            var template = items.ItemTemplate is DataTemplateSelector selector ? selector.SelectTemplate(item, items) : items.ItemTemplate;
            var view = template?.CreateContent() as Element ?? new Label { Text = item?.ToString() };
            view.BindingContext = item;
            items.AddLogicalChild(view);
            made[item] = view;
        }
        // A carousel shows the item at its position, which the platform makes its current item.
        if (items is CarouselView carousel && source.Count > 0 && !Equals(carousel.CurrentItem, source[Math.Clamp(carousel.Position, 0, source.Count - 1)]))
            carousel.CurrentItem = source[Math.Clamp(carousel.Position, 0, source.Count - 1)];
        return source.Count > 0 ? source.Select(item => made[item])
            : items.EmptyView is Element empty ? [empty] : items.EmptyView is string text ? [new Label { Text = text }] : [];
    }

    /// <summary>What a scanner reads off the barcode the view draws (its bars, in a white margin), or "none".</summary>
    static string Read(BarcodeGeneratorView view)
    {
        var bars = view.Encode(400, 100);
        if (bars is null)
            return "none";
        const int margin = 20;
        int width = bars.Width + 2 * margin, height = bars.Height + 2 * margin;
        var gray = Enumerable.Repeat((byte)255, width * height).ToArray();
        for (var y = 0; y < bars.Height; y++)
            for (var x = 0; x < bars.Width; x++)
                if (bars[x, y])
                    gray[(y + margin) * width + x + margin] = 0;
        var image = new ZXing.BinaryBitmap(new ZXing.Common.HybridBinarizer(new ZXing.RGBLuminanceSource(gray, width, height, ZXing.RGBLuminanceSource.BitmapFormat.Gray8)));
        var result = new ZXing.MultiFormatReader().decode(image);
        return result is null ? "unreadable" : $"{result.BarcodeFormat} {result.Text}";
    }

    /// <summary>The text as a user reads it: an icon-font glyph (a private-use character) as the icon's name in the app's
    /// resources (StaticResource.Glyph_X as &lt;X&gt;) or left out, spaces collapsed.</summary>
    static string Clean(string text, bool html = false) => string.Join(" ", string.Concat((html ? WebUtility.HtmlDecode(Regex.Replace(text ?? "", "<[^>]*>", " ")) : text ?? "")
        .Select(c => c is < '\uE000' or > '\uF8FF' ? c.ToString() : Glyphs.Value.TryGetValue(c, out var icon) ? $" <{icon}> " : ""))
        .Split((char[])null, StringSplitOptions.RemoveEmptyEntries));

    static readonly Lazy<Dictionary<char, string>> Glyphs = new(() => typeof(Food.Resources.StaticResource)
        .GetProperties(BindingFlags.Public | BindingFlags.Static).Where(p => p.Name.StartsWith("Glyph_") && p.PropertyType == typeof(string))
        .Select(p => { try { return (Name: p.Name[6..], Glyph: (string)p.GetValue(null)); } catch (TargetInvocationException) { return default; } })
        .Where(g => g.Glyph?.Length == 1).GroupBy(g => g.Glyph[0]).ToDictionary(g => g.Key, g => g.First().Name));

    void Command(string line)
    {
        var words = line.Trim().Split(' ', 3, StringSplitOptions.RemoveEmptyEntries);
        // A tap's number is an action's index only when it is the whole argument (`tap 57 Metcalfe Street` taps that text).
        Element Target() => words.Length < 2 ? null
            : int.TryParse(words[1], out var n) && (words.Length == 2 || !words[0].Equals("tap", StringComparison.OrdinalIgnoreCase))
                ? (n >= 1 && n <= _actions.Count ? _actions[n - 1].Element : null)
            : _actions.OrderBy(a => !a.Text.EndsWith(": " + string.Join(" ", words.Skip(1)), StringComparison.OrdinalIgnoreCase))
                .FirstOrDefault(a => a.Text.EndsWith(string.Join(" ", words.Skip(1)), StringComparison.OrdinalIgnoreCase)).Element;
        switch (words.FirstOrDefault()?.ToLowerInvariant())
        {
            case null or "page": _shown = null; Show(); break;
            case "tap": Tap(Target()); break;
            case "type" when Target() is InputView input: input.Text = words.Length == 3 ? words[2] : ""; break;
            case "type" when Target() is Picker picker && words.Length == 3: picker.SelectedIndex = picker.Items.IndexOf(picker.Items.FirstOrDefault(i => Clean(i) == words[2])); break;
            case "send" when Target() is Entry entry: ((IEntryController)entry).SendCompleted(); break;
            case "send" when Target() is SearchBar search: ((ISearchBarController)search).OnSearchButtonPressed(); break;
            case "ok" or "cancel" when _alerts.Count > 0:
                var (alert, answer) = _alerts[0];
                _alerts.RemoveAt(0);
                answer.SetResult(words[0] == "ok" && alert.Accept is not null);
                break;
            case "finger" when words.Length == 2:
                _devices.Fingerprint = words[1] switch
                {
                    "ok" => FingerprintAuthenticationResultStatus.Succeeded,
                    "cancel" => FingerprintAuthenticationResultStatus.Canceled,
                    "lockout" => FingerprintAuthenticationResultStatus.TooManyAttempts,
                    _ => FingerprintAuthenticationResultStatus.Failed,
                };
                break;
            case "scan" when words.Length == 2:
                foreach (var reader in ShownPage().GetVisualTreeDescendants().OfType<CameraBarcodeReaderView>())
                    Say($"camera: sees {words[1]}, reported: {reader.Detect(new BarcodeResult(words[1], (BarcodeFormat)((int)reader.Options.Formats & -(int)reader.Options.Formats)))}");
                break;
            case "link" when words.Length == 2: Application.Current!.SendOnAppLinkRequestReceived(new Uri(words[1])); _ = DependencyService.Get<Food.Services.IDeepLinkService>().HandleAppLinkNavigation(); break;
            case "permission" when words.Length == 2: _devices.SetPermission(words[1] == "grant"); break;
            case "network" when words.Length == 2: _devices.SetNetwork(words[1] == "on"); break;
            case "rotate" when words.Length == 2 && Enum.TryParse<DeviceRotation>("Rotation" + words[1], out var rotation): _devices.Rotate(rotation); break;
            // The app put away and brought back, as Android stops and restarts the activity.
            case "resume": ((IWindow)_window).Stopped(); ((IWindow)_window).Resumed(); break;
            case "quit": Environment.Exit(0); break;
            default: Say(Help); break;
        }
    }

    static void Tap(Element element)
    {
        if (element is null)
            Say("the page shows no such action now");
        else if (element is VisualElement { IsEnabled: false } or VisualElement { InputTransparent: true })
            Say("it does not take the tap now");
        else if (element is NavigationPage navigation)
            navigation.SendBackButtonPressed();
        else if (element is Button button)
            ((IButtonController)button).SendClicked();
        else if (element is Switch toggle)
            toggle.IsToggled = !toggle.IsToggled;
        else if (element is CheckBox box)
            box.IsChecked = !box.IsChecked;
        else if (element is RadioButton radio)
            radio.IsChecked = true;
        else if (element.Parent is SelectableItemsView { SelectionMode: SelectionMode.Single } list)
            list.SelectedItem = element.BindingContext;
        else if (element.Parent is SelectableItemsView { SelectionMode: SelectionMode.Multiple } many && !many.SelectedItems.Remove(element.BindingContext))
            many.SelectedItems.Add(element.BindingContext);
        else if (element is View view)
            foreach (var tap in view.GestureRecognizers.OfType<TapGestureRecognizer>())
                SendTapped.Invoke(tap, [view, null]);
        else
            Say(Help);
    }
}
