/*
 * Deletes the implementer on behalf of a given identity profile.
 */
using FenreTix.Classes.Security;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IDelete
 {
  void Delete(MITEBEX_IIdentityProfile identity);
 }
}
