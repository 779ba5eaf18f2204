/*
 * Describes a node in a tree with its parent, child collection and parent base type, plus root and
 * leaf tests. Each of these is exposed both as a property and as a method.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_ITreeNode
 {
  MITEBEX_ITreeNode ParentNode{get;set;}
  Boolean IsRoot{get;}
  Boolean IsLeaf{get;}
  MITEBEX_ITreeNodeChildNodesCollection ChildNodes{get;}
  Type ParentNodeBaseType{get;}

  MITEBEX_ITreeNode getParentNode();
  Type getParentNodeBaseType();
  Boolean setParentNode(MITEBEX_ITreeNode v);

  Boolean getIsRoot();

  Boolean getIsLeaf();

  MITEBEX_ITreeNodeChildNodesCollection getChildNodesCollection();
 }
}
