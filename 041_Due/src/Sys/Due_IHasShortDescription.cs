/*
 * Read-only ShortDescription contract; Due_ErrorDescriptor implements it with a fallback chain.
 */
namespace Due.Sys
{
    public interface Due_IHasShortDescription
    {
        string ShortDescription { get; }
    }
}
