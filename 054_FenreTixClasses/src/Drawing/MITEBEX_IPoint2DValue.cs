/*
 * Small capability interfaces for 2D geometry: a Point value and integer X, Y, width and height.
 * Each is offered both as a property and as get and set methods whose setter returns a Boolean.
 */
using System;
using System.Drawing;

namespace FenreTix.Classes.Drawing
{
 public interface MITEBEX_IHasPointValue
 {
  Point Value{get;set;}

  Boolean SetPointValue(Point val);
  Point GetPointValue();
 }

 public interface MITEBEX_IHasIntX
 {
  int X{get;set;}
  int GetX();
  Boolean SetX(int val);
 }

 public interface MITEBEX_IHasIntY
 {
  int Y{get;set;}
  int GetY();
  Boolean SetY(int val);
 }

 public interface MITEBEX_IHasIntWidth
 {
  int Width{get;set;}
  int getWidth();
  Boolean setWidth(int val);
 }

 public interface MITEBEX_IHasIntHeight
 {
  int Height{get;set;}
  int getHeight();
  Boolean setHeight(int val);
 }
}
