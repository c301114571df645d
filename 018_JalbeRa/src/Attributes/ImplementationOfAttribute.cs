namespace JalbeRa;

/// <summary>
/// Marks a class as the implementation of the service interface it names.
/// </summary>
[AttributeUsage(AttributeTargets.Class, Inherited = false)]
public class ImplementationOfAttribute : Attribute
{
    public Type InterfaceType { get; }

    public ImplementationOfAttribute(Type interfaceType)
    {
        InterfaceType = interfaceType;
    }
}
