/*
 * Exposes a read-only flag telling whether the implementer is valid.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IValid
 {
  bool IsValid{get;}
 }
}
