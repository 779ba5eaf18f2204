/*
 * Marks items as selectable and defines a handler that adds, removes, clears, selects one item or
 * selects all items.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_ISelectable
 {
  Boolean IsSelected{get;set;}
 }

 public interface MITEBEX_ISelectionHandler
 {
  void AddToSelection(MITEBEX_ISelectable item);
  void RemoveFromSelection(MITEBEX_ISelectable item);
  void ClearSelection();
  void SelectAll();
  void SelectItem(MITEBEX_ISelectable item);
 }
}
