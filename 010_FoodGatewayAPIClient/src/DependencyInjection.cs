using Food.Definitions.Gateways;
using Microsoft.Maui.Controls;

namespace Food.Gateway.APIClient;

public static class DependencyInjection
{
    public static void Inject()
    {
        // Registers the concrete client so DependencyService resolves IApiGateway to ApiGateway.
        DependencyService.Register<IApiGateway, Gateways.ApiGateway>();
    }
}
