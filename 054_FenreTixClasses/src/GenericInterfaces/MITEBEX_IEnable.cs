/*
 * Exposes a settable flag that enables or disables the implementer.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IEnable
 {
  bool Enabled{get;set;}
 }
}
