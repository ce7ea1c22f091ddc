using System;
using System.Runtime.Serialization;

namespace BigPondUsage
{
    /// <summary>
    /// Thrown when a usage figure is read before the usage pages were downloaded.
    /// </summary>
    [Serializable]
    public class UsageNotDownloadedException : Exception
    {
        public UsageNotDownloadedException() { }

        public UsageNotDownloadedException(string message) : base(message) { }

        public UsageNotDownloadedException(string message, Exception innerException) : base(message, innerException) { }

        protected UsageNotDownloadedException(SerializationInfo info, StreamingContext context) : base(info, context) { }
    }
}
