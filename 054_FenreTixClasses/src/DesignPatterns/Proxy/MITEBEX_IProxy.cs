/*
 * Describes a proxy that reports validity and enablement, whether it uses a concrete instance, and
 * its connection state.
 */
using System;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.DesignPatterns.Proxy
{
 public interface MITEBEX_IProxy:MITEBEX_IValid,MITEBEX_IEnable
 {
  Boolean UsesConcreteInstance{get;}
  Boolean IsConnected{get;}
  Boolean IsNotConnected{get;}
 }
}
