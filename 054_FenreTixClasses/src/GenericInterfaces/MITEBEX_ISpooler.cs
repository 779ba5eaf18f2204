/*
 * Small capability interfaces: a setup step, a silent mode flag, and a spooler that starts and
 * stops.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_ISetup
 {
  void Setup();
 }

 public interface MITEBEX_ISilentMode
 {
  Boolean SilentMode{get;set;}
 }

 public interface MITEBEX_ISpooler
 {
  void StartSpooler();
  void StopSpooler();
 }
}
