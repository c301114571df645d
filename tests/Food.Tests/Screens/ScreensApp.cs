using System.Reflection;
using Food.Definitions.Gateways;
using Food.Definitions.Repositories;
using Food.Tests.Application;
using Microsoft.Maui.Controls;

namespace Food.Tests.Screens;

/// <summary>
/// The grocery app's services as its BranoZo head registers them (ApplicationRegistry: JalbeRa, Food.Services and
/// the brand's, 004, 005, Canada Post, the file storage, the API client, the resources and the brand's), with the
/// outside world behind stand-ins: the API gateway answers what a test scripts, the user's stored copy is in memory.
/// </summary>
internal static class ScreensApp
{
    public static ScriptedApiGateway Start()
    {
        global::JalbeRa.DependencyInjection.Inject();
        Food.Services.DependencyInjection.Inject();
        Food.Services.BranoZo.DependencyInjection.Inject();
        Food.DependencyInjection.Inject();
        Food.Application.DependencyInjection.Inject();
        Food.CanadaPost.DependencyInjection.Inject();
        Food.Dal.FileStorage.DependencyInjection.Inject();
        Food.Gateway.APIClient.DependencyInjection.Inject();
        Food.Resources.DependencyInjection.Inject();
        Food.Resources.BranoZo.DependencyInjection.Inject();

        DependencyService.RegisterSingleton<IUserRepository>(new MemoryUserRepository());
        var gateway = DispatchProxy.Create<IApiGateway, ScriptedApiGateway>();
        DependencyService.RegisterSingleton(gateway);
        return (ScriptedApiGateway)(object)gateway;
    }

    public static T Get<T>() where T : class => DependencyService.Get<T>();
}
