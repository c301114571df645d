/*
 * Wraps a caught error, passing message then inner to the base; null message gives the default
 * text.
 */
using System;

namespace JalbeRa.Definitions.Exceptions
{
    public class UnhandledHttpErrorException : Exception
    {
        public UnhandledHttpErrorException(Exception inner, string message = null) : base(message,inner)
        {
            
        }
    }
}
