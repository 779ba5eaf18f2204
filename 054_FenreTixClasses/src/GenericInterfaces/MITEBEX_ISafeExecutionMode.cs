/*
 * Exposes the safe execution mode flag as a property and as get and set methods.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_ISafeExecutionMode
 {
  Boolean SafeExecutionModeState{get;set;}

  Boolean GetSafeExecutionModeState();
  Boolean SetSafeExecutionModeState(Boolean sem);
 }
}
