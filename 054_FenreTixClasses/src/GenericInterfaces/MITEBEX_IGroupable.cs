/*
 * Models items grouped into a tree through a parent ID. A handler finds a group's members or root,
 * either from an item alone or within a supplied list of items.
 */
using System;
using System.Collections.Generic;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IGroupable
 {
  Guid ID{get;}
  Guid ParentID{get;set;}
  Boolean IsGroup{get;set;}
 }

 public interface MITEBEX_IGroupHandler
 {
  List<MITEBEX_IGroupable> GetGroupMembers(MITEBEX_IGroupable item);
  MITEBEX_IGroupable GetGroupRoot(MITEBEX_IGroupable item);
  MITEBEX_IGroupable GetRoot(IEnumerable<MITEBEX_IGroupable> list,MITEBEX_IGroupable node);
  List<MITEBEX_IGroupable> GetGroupMembers(IEnumerable<MITEBEX_IGroupable> list,MITEBEX_IGroupable parent);
 }
}
