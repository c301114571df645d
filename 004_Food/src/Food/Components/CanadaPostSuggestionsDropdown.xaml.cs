/*
 * Shows a dropdown of Canada Post address suggestions for typed text and turns a tapped suggestion
 * into either a narrower list or a completed card address. SearchAsync sends text of two or more
 * characters through the throttler. The throttled callback fetches suggestions, stores them with
 * the text they answered and opens the list. Shorter or blank text cancels the pending search and
 * hides the list. Tapping a suggestion picks a use case by its binding context type, and results
 * leave through the events.
 */
using Food.Application.UseCases.CanadaPost;
using Food.Definitions.Models.CanadaPost;
using Microsoft.Maui.Controls;
using Microsoft.Maui.Controls.Xaml;
using JalbeRa.Controls;
using JalbeRa.Definitions.Extensions;
using JalbeRa.Definitions.Helpers;
using JalbeRa.Definitions.Services;
using JalbeRa.Helpers;
using System;
using System.Linq;
using System.Threading.Tasks;

namespace Food.Components;

[XamlCompilation(XamlCompilationOptions.Compile)]
public partial class CanadaPostSuggestionsDropdown : CustomContentView
{
    #region Bindable Properties

    private static readonly BindableProperty IsOpenProperty = BindableProperty.Create(nameof(IsOpen), typeof(bool),
        typeof(CanadaPostSuggestionsDropdown), false);

    private static readonly BindableProperty SuggestionsProperty = BindableProperty.Create(nameof(Suggestions),
        typeof(System.Collections.Generic.IEnumerable<CanadaPostSuggestion>), typeof(CanadaPostSuggestionsDropdown), null);

    #endregion Bindable Properties

    #region Constructors

    public CanadaPostSuggestionsDropdown()
    {
        InitializeComponent();
    }

    #endregion Constructors

    #region Properties

    /// <summary>
    /// Each use case is looked up from DependencyService on every access rather than kept in a
    /// field.
    /// </summary>
    private static IGetCanadaPostSuggestions _getSuggestions => DependencyService.Get<IGetCanadaPostSuggestions>();

    private static IGetCanadaPostRefinedSuggestions _getRefinedSuggestions =>
        DependencyService.Get<IGetCanadaPostRefinedSuggestions>();

    private static IGetCanadaPostCompletedAddress _getAddress =>
        DependencyService.Get<IGetCanadaPostCompletedAddress>();

    /// <summary>
    /// Guards _lastInput, Suggestions and IsOpen so the throttled search, CloseAsync and a tapped
    /// suggestion do not interleave their updates.
    /// </summary>
    private readonly AsyncLock _lock = new(1);
    private readonly Throttler _throttler = new(TimeSpan.FromSeconds(0.5));
    /// <summary>
    /// The input the current Suggestions answer. Null forces the next search to fetch again.
    /// </summary>
    private string _lastInput;

    public bool IsOpen
    {
        get => (bool)GetValue(IsOpenProperty);
        set => SetValue(IsOpenProperty, value);
    }

    public System.Collections.Generic.IEnumerable<CanadaPostSuggestion> Suggestions
    {
        get => (System.Collections.Generic.IEnumerable<CanadaPostSuggestion>)GetValue(SuggestionsProperty);
        set => SetValue(SuggestionsProperty, value);
    }

    #endregion Properties

    #region Events

    public event AsyncHandler BeforeOpen;

    public event Handler Opened;

    public event Handler<string> DisplayTextChanged;

    public event Handler<Definitions.Models.Cards.CardAddressModel> AddressSelected;

    public event Handler<CanadaPostRefinedSearchSuggestion> RefinedSearch;

    #endregion Events

    #region Methods

    public async Task SearchAsync(string input)
    {
        await HandleExceptionAsync(async () =>
        {
            // For example "a" or "   " clears _lastInput and hides the list, while "ab" is
            // scheduled.
            if (string.IsNullOrWhiteSpace(input) || input.Length < 2)
            {
                _throttler.Cancel();
                using (await _lock.LockAsync())
                {
                    _lastInput = null;
                    await HideAsync();
                }
            }
            else
                _throttler.ScheduleOrReplace(async () => await HandleExceptionAsync(async () =>
                {
                    // Taken before fetching, so BeforeOpen and Opened fire only when the list goes
                    // from empty or absent to having items, not on every refresh.
                    var cachedSuggestionsAny = Suggestions?.Any() ?? false;
                    // The same text with a list already loaded skips the request.
                    if (input != _lastInput || Suggestions == null)
                    {
                        var suggestions = await _getSuggestions.ExecuteAsync(input, _cancellationToken);
                        if (suggestions != null)
                        {
                            // BeforeOpen is awaited outside the lock, before the new list is
                            // stored.
                            if (!cachedSuggestionsAny && (suggestions?.Any() ?? false))
                                await BeforeOpen.InvokeAsync();
                            using (await _lock.LockAsync())
                            {
                                _lastInput = input;
                                Suggestions = suggestions.ToList();
                                IsOpen = Suggestions.Any();
                            }
                        }
                    }
                    // Opened is raised after the lock is released.
                    if (!cachedSuggestionsAny && (Suggestions?.Any() ?? false))
                        Opened?.Invoke();
                }), _cancellationToken);
        });
    }

    /// <summary>
    /// Drops the search waiting for a pause in the typing, so a late answer cannot reopen the list, and forgets the
    /// last input so the next search asks again.
    /// </summary>
    public void CancelCurrentSearch()
    {
        _throttler.Cancel();
        _lastInput = null;
    }

    public async Task CloseAsync()
    {
        await HandleExceptionAsync(async () =>
        {
            using (await _lock.LockAsync())
            {
                await HideAsync();
            }
        });
    }

    private async Task HideAsync()
    {
        // IsOpen goes false first, and Suggestions is cleared only after the dropdown's out
        // duration. This keeps the items visible while the list is being hidden.
        IsOpen = false;
        await Task.Delay((int)JalbeRa.Controls.VisibilityTransition.GetDurationOut(Dropdown));
        Suggestions = null;
    }

    private async void SuggestionButton_Clicked(object sender, EventArgs e)
    {
        await HandleExceptionAsync(async () =>
        {
            await UseLockAsync(async () =>
            {
                // Each button carries its suggestion as binding context. Any other context type
                // does nothing.
                var context = (sender as BindableObject)?.BindingContext;
                if (context is CanadaPostRefinedSearchSuggestion refinedSearchSuggestion)
                {
                    var suggestions =
                        await _getRefinedSuggestions.ExecuteAsync(refinedSearchSuggestion, _cancellationToken);
                    if (suggestions != null)
                    {
                        using (await _lock.LockAsync())
                        {
                            // The refined list replaces the current one, but _lastInput is left
                            // unchanged. A later SearchAsync with the same text therefore skips
                            // the fetch and keeps this refined list.
                            Suggestions = suggestions.ToList();
                            IsOpen = Suggestions.Any();
                            RefinedSearch?.Invoke(refinedSearchSuggestion);
                            DisplayTextChanged?.Invoke(refinedSearchSuggestion.DisplayText);
                        }
                    }
                }
                else if (context is CanadaPostResultSuggestion resultSuggestion)
                {
                    // A null address raises no event and leaves the list open.
                    var address = await _getAddress.ExecuteAsync(resultSuggestion, _cancellationToken);
                    if (address != null)
                        AddressSelected?.Invoke(address);
                }
            });
        });
    }

    #endregion Methods
}
