/*
 * Three database kinds; kAccess is listed first, so it is the zero default value.
 */
namespace Due.Utils
{
    public enum kdbType
    { kAccess, kMSDE, kSQL }
}
