/*
 * Exposes a debug mode flag as a property and as get and set methods.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IDebuggable
 {
  Boolean DebugMode{get;set;}
  Boolean getDebugModeState();
  Boolean setDebugModeState(Boolean s);
 }
}
