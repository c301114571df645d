using System.Reflection;

namespace JalbeRa.Helpers;

public static class WhiteBoxExtensions
{
    /// <summary>
    /// The object's members, public or not, reachable through dynamic calls.
    /// </summary>
    public static dynamic AsWhiteBox(this object target) => new WhiteBox(target);

    /// <summary>
    /// The type's static members, public or not, reachable through dynamic calls.
    /// </summary>
    public static dynamic AsStaticWhiteBox(this Type type) => new StaticWhiteBox(type);

    /// <summary>
    /// The field or property of that name, looked up on the type and then on each base type, so a
    /// private member of a base is found too; null when there is none.
    /// </summary>
    public static MemberInfo? FindFieldOrProperty(this Type type, string name, BindingFlags flags)
    {
        for (var current = type; current is not null; current = current.BaseType)
        {
            if (((MemberInfo?)current.GetProperty(name, flags | BindingFlags.DeclaredOnly) ?? current.GetField(name, flags | BindingFlags.DeclaredOnly)) is MemberInfo member)
                return member;
        }
        return null;
    }

    /// <summary>
    /// A method of that name whose parameters take the arguments: as many arguments as parameters,
    /// or fewer when the rest have defaults, each argument null (for a reference or nullable type)
    /// or of the parameter's type. Base types are searched after the type itself.
    /// </summary>
    public static MethodInfo? FindMatchingMethod(this Type type, string name, BindingFlags flags, object[] args)
    {
        for (var current = type; current is not null; current = current.BaseType)
        {
            foreach (var method in current.GetMethods(flags | BindingFlags.DeclaredOnly).Where(m => m.Name == name))
            {
                var parameters = method.GetParameters();
                if (args.Length > parameters.Length || parameters.Skip(args.Length).Any(p => !p.HasDefaultValue))
                    continue;
                if (args.Select((arg, i) => arg is null
                        ? !parameters[i].ParameterType.IsValueType || Nullable.GetUnderlyingType(parameters[i].ParameterType) is not null
                        : parameters[i].ParameterType.IsInstanceOfType(arg)).All(fits => fits))
                    return method;
            }
        }
        return null;
    }
}

/// <summary>
/// A WhiteBox over a type's static members.
/// </summary>
public class StaticWhiteBox : WhiteBox
{
    protected override BindingFlags _flags => BindingFlags.Static | BindingFlags.FlattenHierarchy;

    public StaticWhiteBox(Type type) : base(null, type)
    {
    }
}
