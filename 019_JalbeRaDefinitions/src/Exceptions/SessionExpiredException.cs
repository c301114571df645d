/*
 * Wraps a caught error as InnerException; a null message keeps Exception's default text.
 */
using System;

namespace JalbeRa.Definitions.Exceptions
{
    public class SessionExpiredException : Exception
    {
        public SessionExpiredException(Exception inner, string message = null) : base(message, inner)
        {  
        }
    }
}
