namespace Due_Utils.Due.Environment
{
    /// <summary>
    /// Information about the machine the application runs on
    /// </summary>
    public static class Due_EnvironmentInfos
    {
        /// <summary>
        /// Gets the Windows platform (CPU architecture) of the operating system: "x64" or "x86"
        /// </summary>
        public static string GetWindowsPlatform()
        {
            return System.Environment.Is64BitOperatingSystem ? "x64" : "x86";
        }
    }
}
