/*
 * Edits a site map held as an XmlDocument of siteMapNode elements. The document is set by a
 * constructor, LoadFromFile or LoadData, and written back by SaveToFile. Nodes are found either by
 * a MenuItem's DataPath, matched case-insensitively as a suffix of each node's url attribute in a
 * depth-first walk, or by an XPath query on one attribute value. The move, reparent, add and
 * remove methods change the shared _menuDom in place, and nothing reaches disk until SaveToFile is
 * called.
 */
using System.Xml;
using System.Web.UI.WebControls;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.RelationalContents
{
    /// <summary>
    /// Encapsule les actions effectuées sur un fichier cartographie d'un site Web.
    /// </summary>
    public class MITEBEX_NavigationMenuManager : MITEBEX_ILoadFromFile, MITEBEX_ILoad<XmlDocument>, MITEBEX_ISaveToFile
    {
        #region Members

        /// <summary>
        /// Element name used both in the XPath attribute lookup and in CanChangeMenuItemParent's
        /// parent check.
        /// </summary>
        private const string _siteMapNodeTagName = "siteMapNode";

        // The menu DOM
        private XmlDocument _menuDom;

        #endregion

        #region Constructors

        /// <summary>
        /// Construit une nouvelle instance vide de <c>MITEBEX_NavigationMenuManager</c>
        /// <param name="menuDom">Une DOM comprenant la structure du menu</param>
        /// </summary>
        public MITEBEX_NavigationMenuManager(XmlDocument menuDom)
        {
            // Keeps the caller's document reference rather than a copy, so every edit made here is
            // visible through the caller's XmlDocument as well.
            _menuDom = menuDom;
        }

        /// <summary>
        /// Construit une nouvelle instance initialisée avec le menu <paramref name="menuFileName"/>
        /// <param name="menuFileName">Le fichier cartographie du menu</param>
        /// </summary>
        public MITEBEX_NavigationMenuManager(string menuFileName)
        {
            // Loads through LoadFromFile, which sets _menuDom to the document that
            // MITEBEX_UtilsXml.GetDomFromFile returns for menuFileName.
            LoadFromFile(menuFileName);
        }

        #endregion

        #region Public section

        public void MoveUpMenuItem(MenuItem item)
        {
            // A null item is ignored rather than reported, like the other MenuItem overloads that
            // test for null.
            if (item == null) return;

            MoveUpMenuItem(item.DataPath);
        }

        public void MoveUpMenuItem(string dataPathOfNodeToMove)
        {
            // Goes through GetSiteMapNode, which throws when no document is loaded and returns
            // null when no url matches. An unmatched path leaves the document unchanged.
            XmlNode nodeToMove = GetSiteMapNode(dataPathOfNodeToMove);

            if (nodeToMove == null) return;

            XmlNode previousNode = nodeToMove.PreviousSibling;

            if (previousNode != null)
            {
                XmlNode parentNode = nodeToMove.ParentNode;

                // InsertBefore on a node already in the tree detaches it first, so this swaps it
                // with its previous sibling. Children A, B, C with C moved up become A, C, B; the
                // first child has no previous sibling and stays put.
                parentNode.InsertBefore(nodeToMove, previousNode);
            }
        }

        public bool CanMoveUpMenuItem(MenuItem item)
        {
            if (item == null) return false;

            return CanMoveUpMenuItem(item.DataPath);
        }

        public bool CanMoveUpMenuItem(string dataPathOfNodeToMove)
        {
            XmlNode nodeToMove = GetSiteMapNode(dataPathOfNodeToMove);

            if (nodeToMove == null) return false;

            // Same test as MoveUpMenuItem, so true means a call with the same path will change the
            // order.
            XmlNode previousNode = nodeToMove.PreviousSibling;

            return previousNode != null;
        }

        ////////////

        public void MoveDownMenuItem(MenuItem item)
        {
            if (item == null) return;

            MoveDownMenuItem(item.DataPath);
        }

        public void MoveDownMenuItem(string dataPathOfNodeToMove)
        {
            XmlNode nodeToMove = GetSiteMapNode(dataPathOfNodeToMove);

            if (nodeToMove == null) return;

            XmlNode nextNode = nodeToMove.NextSibling;

            if (nextNode != null)
            {
                XmlNode parentNode = nodeToMove.ParentNode;
                
                // InsertAfter detaches the node first, so children A, B, C with A moved down
                // become B, A, C; the last child stays in place.
                parentNode.InsertAfter(nodeToMove, nextNode);
            }
        }

        public bool CanMoveDownMenuItem(MenuItem item)
        {
            if (item == null) return false;

            return CanMoveDownMenuItem(item.DataPath);
        }

        public bool CanMoveDownMenuItem(string dataPathOfNodeToMove)
        {
            XmlNode nodeToMove = GetSiteMapNode(dataPathOfNodeToMove);

            if (nodeToMove == null) return false;

            // Same condition as MoveDownMenuItem uses before moving.
            XmlNode nextNode = nodeToMove.NextSibling;

            return nextNode != null;
        }

        ////////////
        
        public void ChangeMenuItemParent(MenuItem itemToMove, MenuItem newParentItem)
        {
            // Both items are resolved through their DataPath values.
            ChangeMenuItemParent(itemToMove.DataPath, newParentItem.DataPath);
        }

        /// <summary>
        /// Makes the matched node the first child of the new parent; PrependChild detaches it from
        /// the old parent first. If either path matches nothing, the document is left unchanged and
        /// no error is raised.
        /// </summary>
        public void ChangeMenuItemParent(string dataPathOfNodeToMove, string dataPathOfNewParentNode)
        {
            XmlNode nodeToMove = GetSiteMapNode(dataPathOfNodeToMove);

            if (nodeToMove == null) return;

            XmlNode nodeParent = nodeToMove.ParentNode;

            XmlNode nodeNewParent = GetSiteMapNode(dataPathOfNewParentNode);

            if (nodeParent != null && nodeNewParent != null)
            {
                nodeNewParent.PrependChild(nodeToMove);
            }
        }

        public bool CanChangeMenuItemParent(MenuItem item)
        {
            if (item == null) return false;

            return CanChangeMenuItemParent(item.DataPath);
        }

        /// <summary>
        /// Returns true only when the node's current parent is itself a siteMapNode element, so a
        /// node whose parent element has any other name returns false.
        /// </summary>
        public bool CanChangeMenuItemParent(string dataPathOfNodeToMove)
        {
            XmlNode nodeToMove = GetSiteMapNode(dataPathOfNodeToMove);

            if (nodeToMove == null) return false;

            XmlNode nodeParent = nodeToMove.ParentNode;

            return nodeParent != null && 
                    nodeParent.Name == _siteMapNodeTagName;
        }

        ////////////

        public void AddMenuItemToRoot(XmlNode menuItemNode)
        {
            // Unlike the lookups, this checks _menuDom directly and throws code 254 when nothing
            // is loaded.
            if (_menuDom == null)
                throw new MITEBEX_InvalidOperationException(
                    254,
                    "Cannot add a new node to the site map because the DOM is null ! The class must be initialized first");

            // The new item goes under the first child of the document element, not directly under
            // the document element.
            XmlNode rootNode = _menuDom.DocumentElement.FirstChild;

            // Import itemNode into _menuDom
            XmlNode itemNode = _menuDom.ImportNode(menuItemNode, true);

            // ImportNode with deep set to true copies menuItemNode and its whole subtree into this
            // document. The caller's node stays where it was and may come from another
            // XmlDocument; the copy is appended as the last child.
            rootNode.AppendChild(itemNode);
        }

        public void AddMenuItemToParentByAttributeValue(XmlNode menuItemNode, string parentNodeAttributeName, string parentNodeAttributeValue)
        {
            // Finds the first siteMapNode in document order whose attribute equals the value and
            // throws code 257 when none matches. An imported deep copy of menuItemNode is then
            // appended as that parent's last child.
            XmlNode parentNode = GetMenuNodeByAttributeValue(parentNodeAttributeName, parentNodeAttributeValue); 

            if (parentNode == null)
                throw new MITEBEX_InvalidOperationException(257,
                    string.Format("Cannot find a parent node with @{0}='{1}'", parentNodeAttributeName, parentNodeAttributeValue));

            // Import itemNode into _menuDom
            XmlNode itemNode = _menuDom.ImportNode(menuItemNode, true);

            parentNode.AppendChild(itemNode);
        }

        public void AddMenuItemOnTopToParentByAttributeValue(XmlNode menuItemNode, string parentNodeAttributeName, string parentNodeAttributeValue)
        {
            XmlNode parentNode = GetMenuNodeByAttributeValue(parentNodeAttributeName, parentNodeAttributeValue);

            if (parentNode == null)
                throw new MITEBEX_InvalidOperationException(257,
                    string.Format("Cannot find a parent node with @{0}='{1}'", parentNodeAttributeName, parentNodeAttributeValue));

            // Import itemNode into _menuDom
            XmlNode itemNode = _menuDom.ImportNode(menuItemNode, true);

            // An empty parent has no first child to insert before, so the copy is simply appended.
            if (parentNode.ChildNodes.Count == 0)
            {
                parentNode.AppendChild(itemNode);
                    
                return;
            }

            XmlNode firstParentNode = parentNode.ChildNodes[0];

            // Otherwise the copy goes before the current first child, so children B, C become N,
            // B, C.
            parentNode.InsertBefore(itemNode, firstParentNode);
        }

        public void ChangeMenuItemParentByAttributeValue(string nodeAttributeName, string nodeAttributeValue, string parentNodeAttributeValue)
        {
            // The same attribute name identifies both nodes. With name key, value 5 and parent
            // value 2, the node with key='5' moves under the node with key='2'.
            ChangeMenuItemParentByAttributeValue(nodeAttributeName, nodeAttributeValue, nodeAttributeName, parentNodeAttributeValue);
        }

        public void ChangeMenuItemAttributeValue(MenuItem item, string attributeName, string attributeValue)
        {
            // Does nothing when the item's DataPath matches no url; otherwise the attribute is
            // written through MITEBEX_UtilsXml.SafeAttributeSet.
            XmlNode node = GetSiteMapNode(item);

            if (node == null)
                return;

            MITEBEX_UtilsXml.SafeAttributeSet(node, attributeName, attributeValue);
        }

        /// <summary>
        /// Resolves the node and its new parent by attribute value. It throws code 255 or 257 when
        /// either is missing and 256 for a node without a parent, then makes the node the parent's
        /// first child.
        /// </summary>
        public void ChangeMenuItemParentByAttributeValue(string nodeAttributeName, string nodeAttributeValue,
            string parentNodeAttributeName, string parentNodeAttributeValue)
        {
            XmlNode node = GetMenuNodeByAttributeValue(nodeAttributeName, nodeAttributeValue);

            if (node == null)
                throw new MITEBEX_InvalidOperationException(255, 
                    string.Format("Cannot find a node with @{0}='{1}'", nodeAttributeName, nodeAttributeValue));

            if (node.ParentNode == null)
                throw new MITEBEX_InvalidOperationException(256, 
                    "Cannot move the root node !");

            XmlNode parentNode = GetMenuNodeByAttributeValue(parentNodeAttributeName, parentNodeAttributeValue);

            if (parentNode == null)
                throw new MITEBEX_InvalidOperationException(257,
                    string.Format("Cannot find a parent node with @{0}='{1}'", parentNodeAttributeName, parentNodeAttributeValue));

            parentNode.PrependChild(node);
        }

        public void RemoveMenuItem(MenuItem itemToremove, bool preserveChildNodes)
        {
            // Returns silently when no url matches, whereas RemoveMenuItemByAttributeValue throws
            // code 258 for a missing node.
            XmlNode node = GetSiteMapNode(itemToremove.DataPath);

            if (node == null)
                return;

            RemoveMenuItem(node, preserveChildNodes);
        }

        public void RemoveMenuItemByAttributeValue(string nodeAttributeName, string nodeAttributeValue, bool preserveChildNodes)
        {
            XmlNode nodeToRemove = GetMenuNodeByAttributeValue(nodeAttributeName, nodeAttributeValue);

            if (nodeToRemove == null)
                throw new MITEBEX_InvalidOperationException(258,
                    string.Format("Cannot find a node with @{0}='{1}'", nodeAttributeName, nodeAttributeValue));

            RemoveMenuItem(nodeToRemove, preserveChildNodes);
        }

        /// <summary>
        /// Removes a node that is already in _menuDom. With preserveChildNodes, its children move
        /// to the end of the parent's child list, not into the removed node's position: parent P
        /// holding X, Y, where X holds a, b, ends up holding Y, a, b.
        /// </summary>
        public void RemoveMenuItem(XmlNode nodeToRemove, bool preserveChildNodes)
        {
            XmlNode parentNode = nodeToRemove.ParentNode;

            if (parentNode == null)
                throw new MITEBEX_InvalidOperationException(259, "Cannot remove the root node !");

            if (preserveChildNodes)
            {
                // Index 0 is read on every pass because AppendChild takes the child out of
                // nodeToRemove. That shrinks the live ChildNodes list until it is empty.
                while (nodeToRemove.ChildNodes.Count > 0)
                {
                    XmlNode childNode = nodeToRemove.ChildNodes[0];

                    parentNode.AppendChild(childNode);
                }
            }

            parentNode.RemoveChild(nodeToRemove);
        }

        public bool CheckMenuNodeExistenceByNodePath(string nodeDataPath)
        {
            if (_menuDom == null)
                throw new MITEBEX_InvalidOperationException(260,
                    "Cannot get a site map node from a null menu DOM ! The class must be initialized first");

            // Same url-suffix search as GetSiteMapNode, starting at the document element.
            return GetNodeByDataPath(_menuDom.DocumentElement, nodeDataPath) != null;
        }

        public XmlNode GetNodeByDataPath(string nodeDataPath)
        {
            if (_menuDom == null)
                throw new MITEBEX_InvalidOperationException(261,
                    "Cannot get a site map node from a null menu DOM ! The class must be initialized first");

            return GetNodeByDataPath(_menuDom.DocumentElement, nodeDataPath);
        }

        public bool CheckMenuNodeExistenceByAttributeValue(string nodeAttributeName, string nodeAttributeValue)
        {
            if (_menuDom == null)
                throw new MITEBEX_InvalidOperationException(262,
                    "Cannot get a site map node from a null menu DOM ! The class must be initialized first");

            return GetMenuNodeByAttributeValue(nodeAttributeName, nodeAttributeValue) != null;
        }
        #endregion

        #region Private section

        private XmlNode GetMenuNodeByAttributeValue(string nodeAttributeName, string nodeAttributeValue)
        {
            // Builds an XPath such as //siteMapNode[@key='5'] and returns the first match in
            // document order, or null. The attribute name is inserted as given and must be a valid
            // XML name; the value is quoted by ToXPathLiteral.
            XmlNode node = _menuDom.SelectSingleNode("//" + _siteMapNodeTagName + "[@" + nodeAttributeName + "=" + ToXPathLiteral(nodeAttributeValue) + "]");
           
            return node;
        }

        /// <summary>
        /// XPath 1.0 literals have no escape character, so the value is wrapped in whichever quote
        /// it lacks, or split with concat when it has both. For example, it's gives "it's", a'b"c
        /// gives concat('a',"'",'b"c'), and null is treated as empty and gives ''.
        /// </summary>
        private static string ToXPathLiteral(string value)
        {
            if (value == null)
                value = string.Empty;

            if (!value.Contains("'"))
                return "'" + value + "'";

            if (!value.Contains("\""))
                return "\"" + value + "\"";

            return "concat('" + value.Replace("'", "',\"'\",'") + "')";
        }

        private XmlNode GetSiteMapNode(MenuItem item)
        {
            return GetSiteMapNode(item.DataPath);
        }

        private XmlNode GetSiteMapNode(string nodeDataPath)
        {
            if (_menuDom == null)
                throw new MITEBEX_InvalidOperationException(263,
                    "Cannot get a site map node from a null menu DOM ! The class must be initialized first");

            return GetNodeByDataPath(_menuDom.DocumentElement, nodeDataPath);
        }

        /// <summary>
        /// Depth-first pre-order search: a node is tested before its children, and the first match
        /// wins. A node matches when its url, lower-cased with every ~ removed, is a suffix of the
        /// lower-cased path; url ~/News/List.aspx becomes /news/list.aspx and matches the path
        /// /Site/News/List.aspx.
        /// </summary>
        private static XmlNode GetNodeByDataPath(XmlNode parentNode, string nodeDataPath)
        {
            if (parentNode == null) return null;

            // Text, comment and other non-element nodes have null Attributes, so their branch ends
            // here.
            if (parentNode.Attributes == null) return null;

            // A node without a url, or whose url HasReadableContent rejects, never matches itself,
            // but its children are still searched.
            string url = MITEBEX_Utils.SafeCastToString(parentNode.Attributes["url"]);

            if (MITEBEX_Utils.HasReadableContent(url) && 
                nodeDataPath.ToLower().EndsWith(url.ToLower().Replace("~", string.Empty)))
                return parentNode;

            foreach (XmlNode childNode in parentNode.ChildNodes)
            {
                XmlNode foundNode = GetNodeByDataPath(childNode, nodeDataPath);
                
                if (foundNode != null)
                    return foundNode;
            }

            return null;
        }
        #endregion

        #region Explicit interfaces implementation

        #region MITEBEX_ILoadFromFile
        public void LoadFromFile(string fileName)
        {
            // Replaces any document already held; unsaved edits to the previous document are no
            // longer reachable through this instance.
            _menuDom = MITEBEX_UtilsXml.GetDomFromFile(fileName);
        }
        #endregion

        #region MITEBEX_ILoad<XmlDocument>
        public void LoadData(XmlDocument src, MITEBEX_IIdentityProfile identity)
        {
            if (src == null)
                throw new MITEBEX_ArgumentNullException(264, "src", "Cannot load the menu manager from a null XmlDocument");
            
            // Keeps the reference to src, so later edits also change the caller's document.
            _menuDom = src;
        }
        #endregion

        #region MITEBEX_ISaveToFile
        public void SaveToFile(string fileName)
        {
            // Throws code 265 when nothing is loaded. Otherwise XmlDocument.Save writes the
            // current in-memory state, including every move and removal, to fileName.
            if (_menuDom == null)
                throw new MITEBEX_InvalidOperationException(265, "Cannot save to file a site map because the DOM is null ! The class must be initialized first");

            _menuDom.Save(fileName);
        }
        #endregion
        #endregion
    }
}
