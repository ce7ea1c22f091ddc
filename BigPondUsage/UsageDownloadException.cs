/*
 * A serializable exception that carries an optional message and inner exception, with a protected
 * constructor that restores it from serialized data.
 */
using System;
using System.Runtime.Serialization;

namespace BigPondUsage
{
    [Serializable]
    public class UsageDownloadException : Exception
    {
        public UsageDownloadException() { }

        public UsageDownloadException(string message) : base(message) { }

        public UsageDownloadException(string message, Exception innerException) : base(message, innerException) { }

        protected UsageDownloadException(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
}
