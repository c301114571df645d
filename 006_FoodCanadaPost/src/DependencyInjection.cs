/*
 * Registers CanadaPostGateway as the ICanadaPostGateway implementation in MAUI's
 * DependencyService; Inject must run before any lookup.
 */
using Food.Definitions.Gateways.CanadaPost;
using Microsoft.Maui.Controls;


namespace Food.CanadaPost;

public static class DependencyInjection
{
    public static void Inject()
    {
        DependencyService.Register<ICanadaPostGateway, Gateways.CanadaPostGateway>();
    }
}
