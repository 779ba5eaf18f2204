/*
 * Tests whether a value of type V matches the implementer.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IIsMatch<V>
 {
  Boolean IsMatch(V val);
 }
}
