using System.Reflection;
using Food.Application.Caches;
using Food.Application.ViewModels.Products;
using Food.Application.ViewModels.User;
using Food.Definitions.Enums;
using Food.Definitions.Gateways;
using Food.Definitions.Models.Account;
using Food.Definitions.Models.Products;
using Food.Definitions.Models.Stores;
using Food.Definitions.Repositories;
using Microsoft.Maui.Controls;

namespace Food.Tests.Application;

/// <summary>
/// The grocery app's services as the BranoZo head registers them (JalbeRa, Food.Services, the brand,
/// 004 with its one user cache, 005, the resources). The outside world stands behind two stand-ins: the
/// API gateway answers what a test scripts, and the user's stored copy is kept in memory.
/// </summary>
internal static class App
{
    public static readonly MinimalStoreModel Store = new(7, "Main", "1 Main St", "Main St", "Montreal", ProvinceEnum.Quebec, "H2X1Y4");

    public static ScriptedApiGateway Start()
    {
        global::JalbeRa.DependencyInjection.Inject();
        Food.Services.DependencyInjection.Inject();
        Food.Services.BranoZo.DependencyInjection.Inject();
        Food.DependencyInjection.Inject();
        Food.Application.DependencyInjection.Inject();
        Food.Resources.DependencyInjection.Inject();
        Food.Resources.BranoZo.DependencyInjection.Inject();
        DependencyService.RegisterSingleton<IUserRepository>(new MemoryUserRepository());
        var gateway = DispatchProxy.Create<IApiGateway, ScriptedApiGateway>();
        DependencyService.RegisterSingleton(gateway);
        return (ScriptedApiGateway)(object)gateway;
    }

    public static T Get<T>() where T : class => DependencyService.Get<T>();

    public static async Task<UserViewModel> SignInAsync(AuthenticationStatus status = AuthenticationStatus.Member)
    {
        var user = UserViewModel.Authenticated(status, Guid.NewGuid(), "token", "Ann", "Lee", "ann@example.org", Store, Store);
        await Get<IUserCache>().CacheUserAsync(user);
        return user;
    }

    public static Task<ProductViewModel> ProductAsync(string sku, int maxQuantity = 10)
        => ProductViewModel.FromModel(Product(sku, maxQuantity));

    public static ProductModel Product(string sku, int maxQuantity = 10)
        => new(null, new ProductModel.AddToCartModel(false, false, 1, "EA", 1, maxQuantity, null),
            null, null, null, null, false, null, null, null, null, null, null, null, [], null, sku, null, null, null, false, null, null);
}

/// <summary>
/// Stand-in for the grocery API behind IApiGateway: each gateway method answers what the test
/// scripted for it, and every call is recorded with its arguments.
/// </summary>
public class ScriptedApiGateway : DispatchProxy
{
    private readonly Dictionary<string, Func<object?[], object?>> _answers = new();

    public List<(string Method, object?[] Args)> Calls { get; } = new();

    public IEnumerable<object?[]> CallsTo(string method) => Calls.Where(x => x.Method == method).Select(x => x.Args);

    /// <summary>
    /// Scripts a method that returns Task&lt;T&gt; (T as the gateway declares it).
    /// </summary>
    public void Answer<T>(string method, Func<object?[], T> answer) => _answers[method] = args => Task.FromResult(answer(args));

    public void Answer(string method) => _answers[method] = _ => Task.CompletedTask;

    public void Fail(string method, Exception exception) => _answers[method] = _ => throw exception;

    protected override object? Invoke(MethodInfo? method, object?[]? args)
    {
        Calls.Add((method!.Name, args ?? []));
        return _answers.TryGetValue(method.Name, out var answer)
            ? answer(args ?? [])
            : method.Name == "get_" + nameof(IApiGateway.Cookies) ? Array.Empty<System.Net.Cookie>() // a web view asks: no session yet
            : throw new InvalidOperationException($"No answer scripted for {method.Name}");
    }
}

/// <summary>
/// The user's stored copy, in memory instead of the device's SQLite file.
/// </summary>
internal class MemoryUserRepository : IUserRepository
{
    private UserModel? _user;

    public Task<UserModel> GetAsync() => Task.FromResult(_user!);

    public Task SaveAsync(UserModel userModel)
    {
        _user = userModel;
        return Task.CompletedTask;
    }

    public Task DeleteAsync()
    {
        _user = null;
        return Task.CompletedTask;
    }
}
