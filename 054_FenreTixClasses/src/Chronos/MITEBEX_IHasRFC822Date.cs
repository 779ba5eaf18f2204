/*
 * Exposes a read-only string form of a date, named for the RFC 822 format.
 */
namespace FenreTix.Classes.Chronos {
	public interface MITEBEX_IHasRFC822Date
	{
		
	    string RFC822Date {get; }
		}
}
