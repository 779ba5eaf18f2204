/*
 * Extends a points collection with the pen used to draw the path, given as a property and as get
 * and set methods.
 */
using System;

using FenreTix.Classes.Xml;
using FenreTix.Classes.GenericInterfaces;

namespace FenreTix.Classes.Drawing
{
 public interface MITEBEX_IPointsPath:MITEBEX_IPointsCollection
 {
  MITEBEX_IPen PathPen{get;set;}

  MITEBEX_IPen getPen();
  Boolean setPen(MITEBEX_IPen p);
 }
}
