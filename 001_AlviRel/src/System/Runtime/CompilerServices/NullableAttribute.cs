#pragma warning disable CS8019

namespace System.Runtime.CompilerServices
{
    /// <remarks>
    /// This attribute is used by the compiler to annotate reference types with additional nullability 
    /// information, that can be used for finer null checking by tools.
    /// </remarks>
    [AttributeUsage(AttributeTargets.Class | AttributeTargets.Property | AttributeTargets.Field | AttributeTargets.Event |
                    AttributeTargets.Parameter | AttributeTargets.ReturnValue | AttributeTargets.GenericParameter,
                    AllowMultiple = false, Inherited = false)]
    internal sealed class NullableAttribute : Attribute
    {
        /// <summary>
        /// Single flag applies to the whole type, kept as a one-element array so readers handle one
        /// shape.
        /// </summary>
        public NullableAttribute(byte b)
            => NullableFlags = new byte[] { b };

        /// <summary>
        /// One flag per type position; the array is stored as given, not copied.
        /// </summary>
        public NullableAttribute(byte[] b)
            => NullableFlags = b;

        public readonly byte[] NullableFlags;
    }
}
