using System.Reflection.Emit;

namespace Food.Gateway.APIClient.Gateways.Simulated
{
    /// <summary>
    /// Used to wrap a simulated or real client.
    /// </summary>
    /// <typeparam name="TInterface">Interface of the real client</typeparam>
    public interface IWrapperProxy<TInterface>
    {
        /// <summary>
        /// Gets the underlying real or simulated client
        /// </summary>
        TInterface Impl { get; }
    }
}
