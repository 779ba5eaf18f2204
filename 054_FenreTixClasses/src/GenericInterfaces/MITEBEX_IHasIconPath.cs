/*
 * Exposes a settable path string pointing to the implementer's icon.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IHasIconPath
 {
  String IconPath{get;set;}
 }
}
