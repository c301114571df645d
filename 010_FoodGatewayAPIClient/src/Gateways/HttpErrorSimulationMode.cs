/*
 * Holds configurable fake HTTP failures that a caller checks on each method call.
 * GetErrorToSimulate returns a status and message to fake, or null to proceed normally. A random
 * failure rate is checked first, then a global error, then a per-method error. Settings persist
 * until cleared.
 */
using JalbeRa;

namespace Food.Gateway.APIClient.Gateways
{
	public class HttpErrorSimulationMode : IHttpErrorSimulationMode
	{
		private readonly Dictionary<string, (int Status, string? Msg)> _methodSpecificErrors = new();
		private (int Status, string? Msg)? _globalError;
		private double? _failureProbability;
		private Random _rnd = new();

		public void SimulateErrorForMethod(string methodName, int status, string? msg = null) => _methodSpecificErrors[methodName] = (status, msg);

		public void SimulateGlobalError(int status, string? msg = null) => _globalError = (status, msg);

		public void SetFailureProbability(double? probability) => _failureProbability = probability;

		public void Clear()  
		{
			_globalError = null;
			_methodSpecificErrors.Clear();
			_failureProbability = null;
		}

		public void ClearMethodError(string methodName) => _methodSpecificErrors.Remove(methodName);

		public (int Status, string? Msg)? GetErrorToSimulate(string methodName, object?[] args)
		{
			// For example, a probability of 0.25 fails about one call in four; 0 never fires.
			if (_failureProbability.HasValue && _rnd.NextDouble() < _failureProbability.Value)
			{
				return (500, "Flaky simulated error");
			}

			if (_globalError is { } global)
			{
				return (global.Status, global.Msg);
			}

			// Matching is by substring, so key "Get" also matches "GetMenu". If several keys
			// match, the first in dictionary enumeration order wins.
			string? methodKey = _methodSpecificErrors.Keys.FirstOrDefault(k => methodName.Contains(k));
			if (methodKey != null && _methodSpecificErrors.TryGetValue(methodKey, out var simulated))
			{
				return (simulated.Status, simulated.Msg);
			}

			return null;
		}
	}
}
