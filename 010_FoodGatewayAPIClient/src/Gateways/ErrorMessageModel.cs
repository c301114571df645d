namespace Food.Gateway.APIClient.Gateways;

/// <summary>
/// Error body returned by the server, holding a code and a message.
/// </summary>
public class ErrorMessageModel
{
    public string Message { get; set; }
    public string Code { get; set; }

    /// <summary>
    /// Formats as "Code : Message" for logs and display.
    /// </summary>
    public override string ToString() => $"{Code} : {Message}";
}
