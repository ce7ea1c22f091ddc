/*
 * A serializable exception with an optional message and inner exception, plus a protected
 * constructor that rebuilds an instance from serialized data.
 */
using System;
using System.Runtime.Serialization;

namespace BigPondUsage
{
    [Serializable]
    public class UserNamePasswordException : Exception
    {
        public UserNamePasswordException() { }

        public UserNamePasswordException(string message) : base(message) { }

        public UserNamePasswordException(string message, Exception innerException) : base(message, innerException) { }

        protected UserNamePasswordException(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
}
