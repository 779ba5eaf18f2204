/*
 * Integrity checks, either for a given key or over the object itself.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IEnsureIntegrity<T>
 {
  void EnsureIntegrity(T key);
 }

 public interface MITEBEX_IEnsureSelfIntegrity
 {
  void EnsureIntegrity();
 }
}
