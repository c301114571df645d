/*
 * Holds a Google pass string together with any messages returned alongside it, and lets callers
 * look up a message by its code.
 */
namespace Food.Gateway.APIClient.Models.Wallet;

public class GooglePassApiModel
{
    public string GooglePass { get; set; }
    public List<GooglePassErrorApiModel>? Messages { get; set; }

    /// <summary>
    /// Returns false, with found set to null, when Messages is null or no code matches. The
    /// comparison is ordinal and case-sensitive, and among duplicate codes the first one wins.
    /// </summary>
    public bool TryGetErrorByCode(string code, out GooglePassErrorApiModel? found)
    {
        found = Messages?.FirstOrDefault(x => x.Code == code);
        return found != null;
    }
}

public class GooglePassErrorApiModel
{
    public string Code { get; set; }
    public string Text { get; set; }
    public string FieldName { get; set; }
    public string Severity { get; set; }

    public GooglePassErrorApiModel(string code, string text, string fieldName, string severity)
    {
        this.Code = code;
        this.Text = text;
        this.FieldName = fieldName;
        this.Severity = severity;
    }
}
