using Food.Definitions.Gateways;
using Microsoft.Maui.Controls;

namespace Food.Gateway.APIClient;

public static class DependencyInjection
{
    public static void Inject()
    {
        // Registers the concrete client so DependencyService resolves IApiGateway to ApiGateway.
        DependencyService.Register<IApiGateway, Gateways.ApiGateway>();
        // One simulation, shared by the debug page that sets it and the gateway that answers with it.
        DependencyService.Register<Gateways.IHttpErrorSimulationMode, Gateways.HttpErrorSimulationMode>();
    }
}
