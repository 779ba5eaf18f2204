// Stands in for the interop assembly of the vendor's COM type library DUE_DOCS: the database kind that
// zennoLia's signatures name. Declaration only.
namespace DUE_DOCS
{
    public enum kdbType
    {
        kAccess,
        kMSDE,
        kSQL
    }
}
