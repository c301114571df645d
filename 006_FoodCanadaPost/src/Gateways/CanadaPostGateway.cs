using System.Diagnostics;
using System.Runtime.CompilerServices;
using Food.CanadaPost.Gateways.ApiModels;
using Food.Definitions.Gateways.CanadaPost;
using Food.Definitions.Models.Cards;
using Food.Definitions.Models.CanadaPost;
using Food.Services.EnvironmentConfigs;
using Flurl.Http;
using Microsoft.Maui.Controls;
using Newtonsoft.Json;
using JalbeRa.Definitions.Enums;
using JalbeRa.Resources.TranslateService;

namespace Food.CanadaPost.Gateways;

public class CanadaPostGateway : ICanadaPostGateway
{
    /// <summary>
    /// Canada Post's service, or the one on this machine when the FOOD_SERVER_URL setting is set.
    /// </summary>
    private readonly IFlurlClient _client = new FlurlClient(LocalServerEnvironmentConfigs.ServerUrl is { } server
        ? $"{server.AbsoluteUri}addresscomplete/interactive"
        : "https://ws1.postescanada-canadapost.ca/addresscomplete/interactive");
    /// <summary>
    /// Resolved on every access rather than cached, so the current config service is used on each
    /// request.
    /// </summary>
    private static IEnvironmentConfigsService _env => DependencyService.Get<IEnvironmentConfigsService>();
    private static ITranslateService _translateService => DependencyService.Get<ITranslateService>();

    /// <summary>
    /// Get potential address suggestions from a given input.
    /// </summary>
    /// <param name="input">Address entry inputted by user.</param>
    /// <param name="maxSuggestions">Maximum number of suggestions to retrieve.</param>
    /// <param name="cancellationToken">For cancelling the fetch operation.</param>
    /// <returns>List of suggestions.</returns>
    public async Task<List<CanadaPostSuggestion>> GetSuggestionsAsync(string input, int maxSuggestions = 7, CancellationToken cancellationToken = default)
    {
        // A cancelled fetch surfaces as TaskCanceledException; other HTTP failures propagate
        // unchanged.
        var suggestions = await HandleHttpExceptionsAsync(() => GetFindAddressRequest()
            .SetQueryParam("SearchTerm", input)
            .SetQueryParam("MaxSuggestions", maxSuggestions)
            .GetJsonAsync<CanadaPostSuggestionApiModel[]>(cancellationToken: cancellationToken));

        // Suggestions whose Next step is neither Find nor Retrieve convert to null and are
        // dropped; a null response yields an empty list.
        return suggestions?.Select(x => x.ToBusiness()).Where(x => x != null).ToList() ?? new List<CanadaPostSuggestion>();
    }

    /// <summary>
    /// Get a refined list of suggestions from an existing <see cref="CanadaPostSuggestion" />.
    /// </summary>
    /// <param name="input">Id of an unrefined <see cref="CanadaPostSuggestion" /> of the type <b>StepEnum.Find</b>.</param>
    /// <param name="maxSuggestions">Maximum number of suggestions to retrieve.</param>
    /// <param name="cancellationToken">For cancelling the fetch operation.</param>
    /// <returns>List of <see cref="CanadaPostSuggestion" />.</returns>
    public async Task<List<CanadaPostSuggestion>> GetRefinedSuggestionsAsync(string input, int maxSuggestions, CancellationToken cancellationToken = default)
    {
        var suggestions = await HandleHttpExceptionsAsync(() =>
        {
            var request = GetFindAddressRequest();

            // Zero or negative leaves MaxSuggestions unset, so the service applies its own limit.
            if (maxSuggestions > 0)
                request.SetQueryParam("MaxSuggestions", maxSuggestions);

            return request
                .SetQueryParam("LastId", input)
                .GetJsonAsync<CanadaPostSuggestionApiModel[]>(cancellationToken: cancellationToken);
        });

        return suggestions?.Select(x => x.ToBusiness()).Where(x => x != null).ToList() ?? new List<CanadaPostSuggestion>();
    }

    /// <summary>
    /// Shared base for both find calls; the language preference follows the current translate
    /// service language, lower-cased.
    /// </summary>
    private IFlurlRequest GetFindAddressRequest()
    {
        return _client
            .Request("find/v2.10/json.ws")
            .SetQueryParam("key", _env.CanadaPostApiKey)
            .SetQueryParam("provider", "AddressComplete")
            .SetQueryParam("package", "Interactive")
            .SetQueryParam("service", "Find")
            .SetQueryParam("version", "2.1")
            .SetQueryParam("endpoint", "xmle.ws")
            .SetQueryParam("LanguagePreference", _translateService.Language.ToString().ToLowerInvariant());
    }

    /// <summary>
    /// Retrieve a final address from a suggestion.
    /// </summary>
    /// <param name="suggestionId">Suggestion Id, from a suggestion <see cref="CanadaPostSuggestion.FieldType"/> "{StepEnum.Retrieve}".</param>
    /// <param name="cancellationToken">For cancelling the fetch operation.</param>
    /// <returns>Address, or null.</returns>
    public async Task<CardAddressModel> GetAddressAsync(string suggestionId, CancellationToken cancellationToken = default)
    {
        CanadaPostResultApiModel[] results;
        // Read as a string so an empty or whitespace body can be treated as no result before
        // deserializing.
        string stringResponse = await HandleHttpExceptionsAsync(() =>
            _client
                .Request("retrieve/v2.11/json.ws")
                .SetQueryParam("key", _env.CanadaPostApiKey)
                .SetQueryParam("Id", suggestionId)
                .GetStringAsync(cancellationToken: cancellationToken));

        // Null is returned when the body is blank, deserializes to null or holds no entries.
        if (!string.IsNullOrWhiteSpace(stringResponse) && (results = JsonConvert.DeserializeObject<CanadaPostResultApiModel[]>(stringResponse)) != null && results.Any())
        {
            // Any language other than English maps to the French result.
            var language = _translateService.CurrentLanguage == LanguageEnum.English ? "ENG" : "FRE";

            // try to filter by preferred language, or just take the first one
            return (results.FirstOrDefault(x => x.Language?.ToUpperInvariant() == language) ?? results.First()).ToBusiness();
        }

        return null;
    }


    /// <summary>
    /// Helper function to wrap around service calls and handle exceptions.
    /// </summary>
    /// <returns>Task of the func Task provided.</returns>
    /// <exception cref="TaskCanceledException">Thrown if the task has been cancelled.</exception>
    private static async Task<T> HandleHttpExceptionsAsync<T>(Func<Task<T>> func, bool promptUserForRetry = true, bool handleExpiredSessions = true, [CallerMemberName] string callingMethod = "")
    {
        // Only cancellation is unwrapped; the retry and session flags and the calling method name
        // are not used in this body.
        try
        {
            return await func();
        }
        catch (FlurlHttpException exception) when (exception.InnerException is TaskCanceledException taskCanceledException)
        {
            // Rethrows the inner exception so callers can catch TaskCanceledException directly
            // instead of Flurl's wrapper.
            throw taskCanceledException;
        }
    }

    /// <summary>
    /// Will include more details only on Debug mode.
    /// </summary>
    /// <param name="message">Error message.</param>
    /// <param name="exception">Source exception.</param>
    /// <param name="methodName">Method name.</param>
    [Conditional("DEBUG")]
    private static void DebugLog(string message, FlurlHttpException exception, string methodName) => Console.WriteLine($"{nameof(CanadaPostGateway)}.{methodName}: {message}: {exception.Message}");
}
