/*
 * Exposes a settable user identifier, held as a string.
 */
using System;
using System.Security.Principal;
using System.Security.Permissions;
using System.Runtime.ConstrainedExecution ;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasUserID
 {
  String UserID{get;set;}
 }
}
