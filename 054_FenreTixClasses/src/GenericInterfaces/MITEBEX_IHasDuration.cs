/*
 * Returns the total duration of the implementer as a value of type T.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasDuration<T>
 {
  T GetTotalDuration();
 }
}
