/*
 * Declares an empty class with no fields, properties or methods.
 */
namespace Due.Sys
{
    public class Due_WpfConnectionManager
    {
    }
}
