/*
 * Exposes a settable flag telling whether the object is in design mode.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IDesignMode
 {
  Boolean DesignMode{get;set;}
 }
}
