namespace Microsoft.CodeAnalysis
{
    /// <summary>
    /// Indicates that a declaration is only included in a code assembly to support 
    /// language features and should not be used directly in user code.
    /// </summary>
    internal sealed class EmbeddedAttribute : System.Attribute
    {
    }
}
