/*
 * Signature failure exception whose message is the given text followed by a space and the error
 * identifier.
 */
using System;

namespace PRIRADEX.helpMe.Admin.Security
{
    public class InvalidSignatureException : Exception
    {
        public InvalidSignatureException(string message, string errorId) : base(message + " " + errorId)
        {
        }

        public InvalidSignatureException(string message, string errorId, Exception innerException) : base(message + " " + errorId, innerException)
        {
        }
    }
}
