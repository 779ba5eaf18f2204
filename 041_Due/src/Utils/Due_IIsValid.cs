/*
 * Single read-only boolean IsValid property for implementers to report.
 */
namespace Due.Utils
{
    public interface Due_IIsValid
    {
        bool IsValid { get; }
    }
}
