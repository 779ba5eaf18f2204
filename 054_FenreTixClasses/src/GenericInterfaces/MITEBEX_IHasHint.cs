/*
 * Exposes a settable hint string for the implementer.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasHint
 {
  string Hint{get;set;}
 }
}
