/*
 * Exposes the read-only path of the application folder as a string.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasApplicationFolderPath
 {
  String ApplicationFolderPath{get;}
 }
}
