/*
 * An exception type that passes its message, and optionally an inner exception, unchanged to the
 * matching base Exception constructors.
 */
using System;

namespace Food.Definitions.Exceptions
{
    public class AirMilesAuthenticationRequiredException : Exception
    {
        public AirMilesAuthenticationRequiredException(string message) : base(message)
        {
        }

        public AirMilesAuthenticationRequiredException(string message, Exception inner)
            : base(message, inner)
        {
        }
    }
}
