#pragma warning disable CS8019

namespace System.Runtime.CompilerServices
{
    /// <summary>
    /// Specifies the default nullable context used in the body of the attributed method, 
    /// property or event.
    /// </summary>
    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Struct | AttributeTargets.Method | AttributeTargets.Interface | AttributeTargets.Delegate,
                    AllowMultiple = false, Inherited = false)]

    internal sealed class NullableContextAttribute : Attribute
    {
        /// <summary>
        /// Default nullability for members inside the marked declaration that carry no
        /// NullableAttribute of their own.
        /// </summary>
        public NullableContextAttribute(byte b)
            => Flag = b;

        public readonly byte Flag;
    }
}
