/*
 * Generic lookup that returns a ReturnType result for a FilterType filter.
 */
namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IFind<ReturnType,FilterType>
 {
  ReturnType Find(FilterType p);
 }
}
