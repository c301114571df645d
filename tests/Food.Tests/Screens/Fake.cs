using System.Reflection;

namespace Food.Tests.Screens;

/// <summary>
/// A stand-in for any interface: each call goes to the handler, which answers by member name; a call it leaves
/// (returns Fake.Unhandled) gets the default of its return type (a finished task for Task members).
/// </summary>
public class Fake<T> : DispatchProxy where T : class
{
    private Func<MethodInfo, object?[], object?> _handler = (_, _) => Fake.Unhandled;

    public List<string> Calls { get; } = new();

    public static T Create(Func<MethodInfo, object?[], object?> handler, out Fake<T> fake)
    {
        var proxy = Create<T, Fake<T>>();
        fake = (Fake<T>)(object)proxy;
        fake._handler = handler;
        return proxy;
    }

    public static T Create(Func<MethodInfo, object?[], object?> handler) => Create(handler, out _);

    protected override object? Invoke(MethodInfo? targetMethod, object?[]? args)
    {
        Calls.Add(targetMethod!.Name);
        var result = _handler(targetMethod, args ?? Array.Empty<object?>());
        return ReferenceEquals(result, Fake.Unhandled) ? Fake.DefaultOf(targetMethod.ReturnType) : result;
    }
}

public static class Fake
{
    public static readonly object Unhandled = new();

    /// <summary>
    /// The value a member without an answer returns: a finished task (with the default result) for tasks.
    /// </summary>
    public static object? DefaultOf(Type type)
    {
        if (type == typeof(void))
            return null;
        if (type == typeof(Task))
            return Task.CompletedTask;
        if (type.IsGenericType && type.GetGenericTypeDefinition() == typeof(Task<>))
        {
            var result = DefaultOf(type.GetGenericArguments()[0]);
            return typeof(Task).GetMethod(nameof(Task.FromResult))!.MakeGenericMethod(type.GetGenericArguments()[0])
                .Invoke(null, new[] { result });
        }
        return type.IsValueType ? Activator.CreateInstance(type) : null;
    }

    /// <summary>
    /// Answers a property getter or a method by name from the table; other members are left unhandled.
    /// </summary>
    public static Func<MethodInfo, object?[], object?> ByName(IReadOnlyDictionary<string, Func<object?[], object?>> answers) =>
        (method, args) =>
        {
            var name = method.Name.StartsWith("get_", StringComparison.Ordinal) ? method.Name[4..] : method.Name;
            return answers.TryGetValue(name, out var answer) ? answer(args) : Unhandled;
        };
}
