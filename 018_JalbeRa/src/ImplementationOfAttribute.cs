using System;

namespace JalbeRa
{
    /// <summary>
    /// Marks a class as the implementation of the given interface (the use cases carry it next to
    /// their registration).
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple = true, Inherited = false)]
    public class ImplementationOfAttribute : Attribute
    {
        public ImplementationOfAttribute(Type interfaceType)
        {
            InterfaceType = interfaceType;
        }

        public Type InterfaceType { get; }
    }
}
