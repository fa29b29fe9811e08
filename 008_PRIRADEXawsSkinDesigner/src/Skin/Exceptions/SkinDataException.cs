/*
 * Exception that carries an identifier string alongside its message, exposed read-only through Id.
 */
using System;

namespace PRIRADEX.aws.SkinDesigner.Skin.Exceptions
{
    public class SkinDataException : Exception
    {
        public string Id { get; }

        public SkinDataException(string id, string message) : base(message)
        {
            Id = id;
        }
    }
}
