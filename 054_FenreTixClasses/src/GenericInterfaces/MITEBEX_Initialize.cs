/*
 * Initializes the implementer from a value of type T under an identity profile.
 */
using FenreTix.Classes.Security;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_Initialize<T>
 {
  void Initialize(T value,MITEBEX_IIdentityProfile identity);
 }
}
