/*
 * Reads exception message strings by key from the assembly's embedded resources, through one
 * ResourceManager created when the class is first used.
 */
namespace BigPondUsage.Properties
{
    /// <summary>
    /// The messages of BigPondUsage's exceptions, read from Resources.resx.
    /// </summary>
    internal static class Resources
    {
        /// <summary>
        /// The base name must match the embedded resource name, or GetString throws
        /// MissingManifestResourceException.
        /// </summary>
        private static readonly System.Resources.ResourceManager manager =
            new System.Resources.ResourceManager("BigPondUsage.Properties.Resources", typeof(Resources).Assembly);

        /// <summary>
        /// Each read uses the current UI culture; a missing key returns null.
        /// </summary>
        internal static string UserNamePasswordExceptionString1 { get { return manager.GetString("UserNamePasswordExceptionString1"); } }

        internal static string UsageDownloadExceptionString1 { get { return manager.GetString("UsageDownloadExceptionString1"); } }

        internal static string UsageDownloadExceptionString2 { get { return manager.GetString("UsageDownloadExceptionString2"); } }
    }
}
