/*
 * Returns the implementer to its reset state through a single method.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IResettable
 {
  void Reset();
 }
}
