/*
 * Exposes a read-only friendly description string, tagged as an input-output data field in the
 * data interface metadata.
 */
using System;
using System.Security.Principal;
using System.Security.Permissions;
using System.Runtime.ConstrainedExecution ;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DesignPatterns.Adapter;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasFriendlyDescription
 {
  [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput,MITEBEX_KeyType.DataField)]
  String FriendlyDescription{get;}
 }
}
