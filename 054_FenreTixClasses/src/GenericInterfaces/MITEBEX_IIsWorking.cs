/*
 * Reports whether the object is busy performing an action, both as a property and as a method.
 */
using System;
using System.ComponentModel;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IIsWorking
 {
  [Category("Object Behaviour"),Browsable(true),Description("Is the object performing an action ?")]
  Boolean IsWorking{get;}

  Boolean GetWorkingState();
 }
}
