namespace JalbeRa.Definitions.Models
{
    /// <summary>
    /// One usage-tracking event handed to the tracking services; each provider reads the concrete
    /// model it knows.
    /// </summary>
    public interface ITrackingModel
    {
    }
}
