/*
 * Three alert levels; Ok is the first member, so it is the zero default value.
 */
namespace Due.Data
{
    public enum Due_StorageAlertLevel
    {
        Ok,
        Warning,
        Error
    }
}
