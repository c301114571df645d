// Stand-in for the servers the grocery app calls and that can't be had here (its API server, its biometric server,
// Canada Post's AddressComplete service): one ASP.NET Core app on 127.0.0.1, state in memory, seeded from
// FoodApiData.json. Options: --urls (default http://127.0.0.1:5080), --seed <file>, --maintenance true,
// --airmiles-session-minutes <n> (how long an AirMiles partner sign-in lasts, 30 by default).
using System.Text.Json.Serialization;

namespace FoodApiServer;

public static class Server
{
    public static WebApplication Create(string[] args)
    {
        var builder = WebApplication.CreateBuilder(args);
        if (string.IsNullOrEmpty(builder.Configuration["urls"]))
            builder.WebHost.UseUrls("http://127.0.0.1:5080");
        builder.Services.ConfigureHttpJsonOptions(o => o.SerializerOptions.DefaultIgnoreCondition = JsonIgnoreCondition.WhenWritingNull);
        var seed = SeedData.Load(builder.Configuration["seed"] ?? Path.Combine(AppContext.BaseDirectory, "FoodApiData.json"));
        var state = new ServerState(seed)
        {
            Maintenance = builder.Configuration.GetValue<bool>("maintenance"),
            AirMilesSession = TimeSpan.FromMinutes(builder.Configuration.GetValue("airmiles-session-minutes", 30.0))
        };
        builder.Services.AddSingleton(state);
        var app = builder.Build();
        WebApi.Map(app, state);
        MobileApi.Map(app, state);
        WebPages.Map(app, state);
        return app;
    }

    public static void Main(string[] args) => Create(args).Run();
}
