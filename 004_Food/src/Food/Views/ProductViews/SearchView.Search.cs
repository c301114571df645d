/*
 * Drives the product search through State. WaitingForInput shows the popular searches and root
 * aisles, which are loaded on the first appearance. ShowSuggestions shows the autocomplete
 * suggestions and products for the typed text. Each text change cancels the previous wait, so a
 * request is sent only after 300 ms with no new change. Suggestions, the search button and "see
 * all results" each push a web view under the view's lock.
 */
using System.Collections.ObjectModel;
using Food.Application.UseCases.Aisles;
using Food.Application.UseCases.Products;
using Food.Application.ViewModels.Aisles;
using Food.Application.ViewModels.Products;
using Food.Definitions.Models.Products;
using Food.Enums;
using Food.Helpers;
using Food.Pages;
using Food.Services;
using Food.Views.WebViews;
using JalbeRa.Controls;

namespace Food.Views.ProductViews;

/// <summary>
/// The product search: before anything is typed, the popular searches and the aisles; while typing, the
/// suggestions and products the server proposes for the text (asked once the typing pauses); a suggestion, or
/// "see all results", opens the results page.
/// </summary>
public partial class SearchView
{
    /// <summary>
    /// For example, typing "ap" and then "app" 100 ms later cancels the first wait, so only "app"
    /// is requested.
    /// </summary>
    private static readonly TimeSpan TypingPause = TimeSpan.FromMilliseconds(300);

    private static IGetPopularSearches _getPopularSearches => DependencyService.Get<IGetPopularSearches>();
    private static IAutocompleteSearch _autocompleteSearch => DependencyService.Get<IAutocompleteSearch>();
    private static IGetRootAisles _getRootAisles => DependencyService.Get<IGetRootAisles>();
    private static IWebViewService _webViewService => DependencyService.Get<IWebViewService>();

    public static readonly BindableProperty StateProperty = BindableProperty.Create(
        nameof(State), typeof(SearchState), typeof(SearchView), SearchState.WaitingForInput);

    public static readonly BindableProperty SearchTextProperty = BindableProperty.Create(
        nameof(SearchText), typeof(string), typeof(SearchView), string.Empty, BindingMode.TwoWay);

    /// <summary>
    /// The source for the latest text change: it is replaced on every change and cancelled when the
    /// next change arrives.
    /// </summary>
    private CancellationTokenSource _typing;

    public SearchView()
    {
        InitializeComponent();
        BindableLayout.SetItemTemplate(AislesLayout, LoadDataTemplate());
    }

    public SearchState State
    {
        get => (SearchState)GetValue(StateProperty);
        set => SetValue(StateProperty, value);
    }

    public string SearchText
    {
        get => (string)GetValue(SearchTextProperty);
        set => SetValue(SearchTextProperty, value);
    }

    public ObservableCollection<SearchSuggestionModel> PopularSearches { get; } = new();
    public ObservableCollection<AisleViewModel> Aisles { get; } = new();
    public ObservableCollection<SearchSuggestionModel> Suggestions { get; } = new();
    public ObservableCollection<ProductViewModel> Products { get; } = new();

    /// <summary>
    /// True only after suggestions have been shown, both lists are empty and no load is running. It
    /// is raised by hand at the end of ShowSuggestionsAsync, not when its inputs change.
    /// </summary>
    public bool HasNoResults => State == SearchState.ShowSuggestions && Suggestions.Count == 0 && Products.Count == 0 && !IsLoading;

    public async Task SetupStatusBars()
    {
        if (CustomApp is not null)
            await CustomApp.ResetStatusBarsAsync();
    }

    protected override async Task OnCustomAppearing()
    {
        // Popular searches and aisles are loaded once per instance; later appearances keep them.
        if (!_firstTimeForInstance)
            return;

        var popular = await _getPopularSearches.ExecuteAsync(_cancellationToken);
        var aisles = await _getRootAisles.ExecuteAsync(_cancellationToken);
        await UseMainThreadAsync(() =>
        {
            Fill(PopularSearches, popular);
            Fill(Aisles, aisles);
        });
    }

    /// <summary>
    /// Waits for the typing to pause, then asks for the suggestions of the text; an emptied text goes back to the
    /// popular searches.
    /// </summary>
    private async void SearchEntry_TextChanged(object sender, TextChangedEventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            // Cancelling the previous source stops its delay or its pending fill, so only the
            // latest text's answer fills the lists.
            _typing?.Cancel();
            var typing = _typing = new CancellationTokenSource();
            // The text is trimmed, so a text of only spaces counts as empty and returns to
            // WaitingForInput without a request.
            var text = e.NewTextValue?.Trim() ?? string.Empty;

            if (text.Length == 0)
            {
                State = SearchState.WaitingForInput;
                return;
            }

            // A cancellation is swallowed only when it comes from this change's own source, that
            // is, when a newer change has superseded it; any other exception goes to
            // HandleExceptionAsync.
            try
            {
                await Task.Delay(TypingPause, typing.Token);
                await ShowSuggestionsAsync(text, typing.Token);
            }
            catch (OperationCanceledException) when (typing.IsCancellationRequested)
            {
            }
        });
    }

    public async Task ShowSuggestionsAsync(string text, CancellationToken cancellationToken)
    {
        await UseLoadingAsync(async () =>
        {
            var (suggestions, products) = await _autocompleteSearch.ExecuteAsync(text, cancellationToken);
            // A superseded request's answer is dropped here even if the service ignored the token.
            cancellationToken.ThrowIfCancellationRequested();
            await UseMainThreadAsync(() =>
            {
                Fill(Suggestions, suggestions);
                Fill(Products, products);
                State = SearchState.ShowSuggestions;
            });
        });
        // Raised after UseLoadingAsync has returned, since HasNoResults also depends on IsLoading.
        OnPropertyChanged(nameof(HasNoResults));
    }

    private async void SearchEntry_SearchButtonPressed(object sender, EventArgs e) => await OpenResultsAsync(SearchText);

    private async void SeeAllResultsButton_Clicked(object sender, EventArgs e) => await OpenResultsAsync(SearchText);

    private async void Suggestion_Clicked(object sender, EventArgs e)
    {
        if (sender is BindableObject { BindingContext: SearchSuggestionModel suggestion })
        {
            // A suggestion with its own link opens that page directly; one without a link is
            // searched by its display text.
            if (suggestion.WebViewUrl is { } url)
                await HandleExceptionAsync(() => UseLockAsync(() => InnerNavigation.PushAsync(
                    new WebViewView(url, null, true, true, true, true, suggestion.DisplayText, false, true, true, false), true)));
            else
                await OpenResultsAsync(suggestion.DisplayText);
        }
    }

    private Task OpenResultsAsync(string text) =>
        HandleExceptionAsync(() => UseLockAsync(async () =>
            await InnerNavigation.PushAsync(await _webViewService.GetProductSearchWebViewAsync(text), true)));

    private async void ScanProductButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(() => UseLockAsync(async () =>
        {
            if (await PermissionHelper<Permissions.Camera>.IsPermissionGrantedAsync())
                await InnerNavigation.PushAsync(new ScanProductBarCodeView(), false);
            else
                await Navigation.PushModalAsync(new CameraPermissionRequiredPage());
        }));
    }

    /// <summary>
    /// A null items sequence leaves the target empty.
    /// </summary>
    private static void Fill<T>(ObservableCollection<T> target, IEnumerable<T> items)
    {
        target.Clear();
        foreach (var item in items ?? [])
            target.Add(item);
    }
}
