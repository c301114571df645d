using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// There is no cart yet: one must be made before products can be changed in it.
/// </summary>
public class MustCreateCartException : Exception
{
    public MustCreateCartException()
    {
    }
}
