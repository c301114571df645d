/*
 * Contract for configuring simulated HTTP failures and asking, per method call, which status and
 * message to fake, or null for none.
 */
namespace Food.Gateway.APIClient.Gateways
{
	public interface IHttpErrorSimulationMode
	{
		void Clear();
		void ClearMethodError(string methodName);
		void SimulateErrorForMethod(string methodName, int status, string? msg = null);
		void SimulateGlobalError(int status, string? msg = null);
		void SetFailureProbability(double? probability);
		(int Status, string? Msg)? GetErrorToSimulate(string methodName, object?[] arguments);
	}
}
