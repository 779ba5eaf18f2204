namespace Due.Utils
{
    public static class Due_BooleanUtils
    {
        /// <summary>
        /// Gets the value of a nullable boolean, or the default when it has none
        /// </summary>
        public static bool ToBoolean(bool? value, bool defaultIfNull)
        {
            return value.HasValue ? value.Value : defaultIfNull;
        }
    }
}
