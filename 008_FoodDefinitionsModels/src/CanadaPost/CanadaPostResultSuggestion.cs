namespace Food.Definitions.Models.CanadaPost
{
    /// <summary>
    /// A suggestion that names one address; its ApiId retrieves the full address.
    /// </summary>
    public class CanadaPostResultSuggestion : CanadaPostSuggestion
    {
        public CanadaPostResultSuggestion(string apiId, string displayText, string description)
            : base(apiId, displayText, description)
        {
        }
    }
}
