/*
 * Extends a tree node with editing operations. It can add children or siblings relative to this
 * node or to a given child, insert a child at an index, prune the node from its parent, and move
 * nodes up or down. The add and insert methods return a tree node, and the others return a
 * Boolean.
 */
using System;

namespace FenreTix.Classes.GenericInterfaces
{
 public interface MITEBEX_IActiveTreeNode:MITEBEX_ITreeNode
 {
  MITEBEX_ITreeNode addLastChildNode();
  MITEBEX_ITreeNode addFirstChildNode();
  MITEBEX_ITreeNode addPreviousSiblingNode();
  MITEBEX_ITreeNode addNextSiblingNode();

  MITEBEX_ITreeNode addChildNodeAfter(MITEBEX_ITreeNode n);
  MITEBEX_ITreeNode addChildNodeBefore(MITEBEX_ITreeNode n);

  MITEBEX_ITreeNode InsertChildNodeAt(Int32 i);

  Boolean pruneFromParentNode();

  Boolean MoveUp();
  Boolean MoveUpChildNode(MITEBEX_ITreeNode n);
  Boolean MoveDown();
  Boolean MoveDownChildNode(MITEBEX_ITreeNode n);
 }
}
