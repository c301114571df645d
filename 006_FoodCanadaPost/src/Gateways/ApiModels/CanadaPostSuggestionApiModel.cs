/*
 * Holds one deserialized Canada Post find suggestion and turns it into a business suggestion,
 * picking the type from its Next step.
 */
using Food.CanadaPost.Enums;
using Food.Definitions.Models.CanadaPost;

namespace Food.CanadaPost.Gateways.ApiModels;

public class CanadaPostSuggestionApiModel
{

    public string Id { get; set; }

    public string Text { get; set; }

    public string Highlight { get; set; }

    public string Cursor { get; set; }

    public string Description { get; set; }

    public string Next { get; set; }

    /// <summary>
    /// Case-insensitive parse, so "retrieve" gives Retrieve; null, empty or unrecognised Next text
    /// becomes Error.
    /// </summary>
    public StepEnum NextEnum => Enum.TryParse(Next, true, out StepEnum value) ? value : StepEnum.Error;


    /// <summary>
    /// Factory method to convert Api model to Business model.
    /// </summary>
    /// <returns>Api model converted as its respective business model.</returns>
    public CanadaPostSuggestion ToBusiness()
    {
        switch (NextEnum)
        {
            case StepEnum.Find:
                // A missing or non-numeric Cursor falls back to 0.
                return new CanadaPostRefinedSearchSuggestion(Id, Text, Description, int.TryParse(Cursor, out int cursor) ? cursor : 0);
                
            case StepEnum.Retrieve:
                return new CanadaPostResultSuggestion(Id, Text, Description);

            default:
                // Error steps return null, which the gateway drops from its suggestion lists.
                return null;
        }
    }
}
