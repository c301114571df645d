namespace Food.Application.Caches;

public interface IStoreCache
{
    /// <summary>
    /// The store name from before the last store change.
    /// </summary>
    string OldStoreName { get; set; }
}
