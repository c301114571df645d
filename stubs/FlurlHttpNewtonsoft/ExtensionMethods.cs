// Stand-in for the Flurl.Http.Newtonsoft package (no registry serves it here). Written from the gateway's calls only:
// UseNewtonsoft(clients, settings) makes every Flurl client of the cache read and write JSON through Newtonsoft.Json
// with the given settings.
using Flurl.Http.Configuration;
using Newtonsoft.Json;

namespace Flurl.Http.Newtonsoft;

public static class ExtensionMethods
{
    public static IFlurlClientCache UseNewtonsoft(this IFlurlClientCache clients, JsonSerializerSettings settings)
        => clients.WithDefaults(builder => builder.WithSettings(s => s.JsonSerializer = new NewtonsoftJsonSerializer(settings)));
}

/// <summary>
/// Flurl's JSON serializer contract, fulfilled by Newtonsoft.Json.
/// </summary>
public class NewtonsoftJsonSerializer(JsonSerializerSettings settings) : ISerializer
{
    public string Serialize(object obj) => JsonConvert.SerializeObject(obj, settings);

    public T Deserialize<T>(string s) => JsonConvert.DeserializeObject<T>(s, settings);

    public T Deserialize<T>(Stream stream)
    {
        using var reader = new StreamReader(stream);
        return Deserialize<T>(reader.ReadToEnd());
    }
}
