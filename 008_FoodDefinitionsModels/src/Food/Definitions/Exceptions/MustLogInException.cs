using System;

namespace Food.Definitions.Exceptions;

/// <summary>
/// The action needs a signed-in user.
/// </summary>
public class MustLogInException : Exception
{
    public MustLogInException()
    {
    }
}
