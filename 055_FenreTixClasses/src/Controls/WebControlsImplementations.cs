/*
 * Turns a folder on disk into a tree of nodes, and also supplies an image button that has no
 * border unless one is set. Initialize clears the tree, keeps the root path in view state and
 * calls AddDirectory, which walks depth-first: it adds one node per folder, then that folder's
 * subfolders, then its files. Each node's value is its path relative to the root. After a
 * selection, OnSelectedNodeChanged joins that value to the stored root and raises FileSelected or
 * DirectorySelected, depending on what exists on disk. Handlers for the name-resolving events must
 * be attached before Initialize, because labels are fixed as the nodes are built.
 */
#region Imports
using System;
using System.Linq;
using System.Xml.Serialization;
using System.IO;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.ComponentModel;

using FenreTix.Classes.Utils;
#endregion

namespace FenreTix.Classes.Controls {
    [ToolboxData("<{0}:MITEBEX_FileSystemTreeView runat=server></{0}:MITEBEX_FileSystemTreeView>")]
    public class MITEBEX_FileSystemTreeView : TreeView {
        /// <summary>
        /// Receives the bare file or folder name and returns the text to display instead.
        /// </summary>
        public delegate string MITEBEX_GetNodeNameHandler(string inputName);

        /// <summary>
        /// The root folder itself becomes the single top node, and its value is an empty string.
        /// Path.Combine(root, "") gives back the root, so selecting that node raises
        /// DirectorySelected. Both exclusion arrays must be non-null, because AddDirectory calls
        /// Contains on them at every level.
        /// </summary>
        public void Initialize(DirectoryInfo rootDir, string directoriesSearchPattern, string[] excludedDirectoriesNames, string filesSearchPattern, string[] excludedFilesExtensions, string iconsBasePath) {
            this.Nodes.Clear();
            this.RootDirectory = rootDir.FullName;
            AddDirectory(this.Nodes, rootDir, rootDir, directoriesSearchPattern,excludedDirectoriesNames, filesSearchPattern, excludedFilesExtensions, iconsBasePath);
        }

        [
        Browsable(true),
        Bindable(false),
        Category("FileSystem"),
        Localizable(false)
        ]
        public string RootDirectory {
            get {
                // This is null until Initialize runs. Keeping it in view state lets it survive
                // postbacks, where the tree is not rebuilt.
                return (string)this.ViewState["RootDirectory"];
            }
            private set {
                this.ViewState["RootDirectory"] = value;
            }
        }

        protected override void OnSelectedNodeChanged(EventArgs e) {
            // The base call comes first, so any SelectedNodeChanged handlers run before
            // FileSelected or DirectorySelected.
            base.OnSelectedNodeChanged(e);
            if (MITEBEX_Utils.HasReadableContent(this.RootDirectory)) {
                // With root C:\site and value docs\a.txt, this gives C:\site\docs\a.txt. Files are
                // checked before folders. If the path no longer exists on disk, neither event is
                // raised.
                string optionalFullpath = Path.Combine(this.RootDirectory, this.SelectedValue);
                if (File.Exists(optionalFullpath)) {
                    if (this.FileSelected != null) {
                        this.FileSelected(this, new TreeNodeEventArgs(this.SelectedNode));
                    }
                }
                else if (Directory.Exists(optionalFullpath)) {
                    if (this.DirectorySelected != null) {
                        this.DirectorySelected(this, new TreeNodeEventArgs(this.SelectedNode));
                    }
                }
            }
        }

        [Category("FileSystem")]
        public event TreeNodeEventHandler FileSelected;
        [Category("FileSystem")]
        public event TreeNodeEventHandler DirectorySelected;

        private void AddDirectory(TreeNodeCollection parentDirectoryTNC, DirectoryInfo rootDir, DirectoryInfo curDir,string directoriesSearchPattern, string[] excludedDirectoriesNames, string filesSearchPattern, string[] excludedFilesExtensions, string iconsBasePath) {

            // Actual relative path [curRelPath]: newDir\SubDir
            string curRelPath = curDir.FullName.Replace(rootDir.FullName, string.Empty);
            // With root C:\site and folder C:\site\docs\img, Replace leaves \docs\img and this
            // step strips it to docs\img. For the root the result is empty and stays empty.
            if (curRelPath.StartsWith("\\") && curRelPath.Length > 1) {
                curRelPath = curRelPath.Substring(1, curRelPath.Length - 1);
            }

            // Create node
            string Node_Name = this.GetDirectoryNodeName(curDir);
            // The first argument is only the label. The second, the relative path, is what
            // OnSelectedNodeChanged reads back as SelectedValue.
            TreeNode dirNode = new TreeNode(Node_Name, curRelPath);
            // The icon name is appended as is, so iconsBasePath needs a trailing slash, such as
            // ~/icons/.
            dirNode.ImageUrl = iconsBasePath + "folder.png";
            parentDirectoryTNC.Add(dirNode);

            // Recurse directories..
            DirectoryInfo[] dirs = curDir.GetDirectories(directoriesSearchPattern);
            // Subfolders are added before files, so inside each folder node the folders are listed
            // first.
            foreach (DirectoryInfo di in dirs) {
                // The check is an exact, case-sensitive match on the folder name at any depth. An
                // excluded folder's whole subtree is left out.
                if (!excludedDirectoriesNames.Contains(di.Name)) {
                    AddDirectory(dirNode.ChildNodes, rootDir, di,directoriesSearchPattern, excludedDirectoriesNames, filesSearchPattern, excludedFilesExtensions, iconsBasePath);
                }
            }

            // Add Files
            FileInfo[] files = curDir.GetFiles(filesSearchPattern, SearchOption.TopDirectoryOnly);
            foreach (FileInfo fi in files) {
                // Extension includes the leading dot, for example .txt. The match is
                // case-sensitive, so .TXT is not excluded by an entry of .txt.
                if (!excludedFilesExtensions.Contains(fi.Extension)) {
                    AddFile(dirNode.ChildNodes, rootDir, fi, iconsBasePath);
                }
            }

        }

        private void AddFile(TreeNodeCollection parentDirectoryTNC, DirectoryInfo rootDir, FileInfo fi, string iconsBasePath) {

            // Actual relative path: newDir\SubDir\filename.txt
            string curRelPath = fi.FullName.Replace(rootDir.FullName, string.Empty);
            if (curRelPath.StartsWith("\\") && curRelPath.Length > 1) {
                curRelPath = curRelPath.Substring(1, curRelPath.Length - 1);
            }

            // Create node
            string Node_Name = this.GetFileNodeName(fi);
            TreeNode FileNode = new TreeNode(Node_Name, curRelPath);
            FileNode.ImageUrl = iconsBasePath + GetImageFileName(fi);
            parentDirectoryTNC.Add(FileNode);
        }

        private static string GetImageFileName(FileInfo fi) {

            // The extension is lowercased here, so .JPG gets the same icon as .jpg. A file with no
            // extension, or one not listed below, falls through to page.png.
            switch (fi.Extension.ToLower()) {
                #region  Images
                case ".ico":
                case ".gif":
                case ".jpeg":
                case ".jpg":
                case ".bmp":
                case ".png":
                case ".tiff":
                case ".psd":
                    return "image.png";
                #endregion

                #region Docs
                case ".pdf":
                    return "pdf.png";

                case ".txt":
                case ".doc":
                case ".docx":
                case ".odt":
                    return "word.png";

                case ".swf":
                    return "flash.png";

                case ".xls":
                case ".xlsx":
                case ".ods":
                    return "excel.png";

                case ".ppt":
                    return "ppt.png";
                #endregion

                case ".css":
                    return "css.png";

                case ".htm":
                case ".html":
                case ".mht":
                    return "html.png";

                case ".njcxml":
                    return "package.png";

                case ".njcxmlbak":
                    return "package.png";

                #region CODE
                case ".aspx":
                case ".xml":
                case ".xsl":
                case ".xslt":
                case ".ascx":
                case ".ashx":
                case ".cs":
                case ".aspx.cs":
                case ".ascx.cs":
                case ".dll":
                case ".exe":
                case ".pdb":
                case ".js":
                case ".config":
                    return "page_white_gear.png";
                #endregion

                #region Archive
                case ".zip":
                case ".rar":
                case ".7zip":
                case ".7z":
                case ".msi":
                return "zip.gif"; 
                #endregion

                default:
                return "page.png";
            }
        }

        public event MITEBEX_GetNodeNameHandler FileNameResolving;
        public event MITEBEX_GetNodeNameHandler DirectoryNameResolving;
        
        private string GetFileNodeName(FileInfo fi) {
            // Only the returned label changes. The node value stays the real relative path, so
            // relabeling never affects selection. If several handlers are attached, only the last
            // one's return value is used.
            if (this.FileNameResolving != null) {
                return this.FileNameResolving(fi.Name);
            }
            return fi.Name;
        }

        private string GetDirectoryNodeName(DirectoryInfo fi) {
            // Folder labels work the same way, and this also applies to the root node.
            if (this.DirectoryNameResolving != null) {
                return this.DirectoryNameResolving(fi.Name);
            }
            return fi.Name;
        }

        
    } // MITEBEX_FileSystemTreeView{}

    [DefaultProperty("Text")]
    [ToolboxData("<{0}:MITEBEX_BorderlessImageButton runat=server></{0}:MITEBEX_BorderlessImageButton>")]
    public class MITEBEX_BorderlessImageButton : ImageButton {

        /// <summary>
        /// Reading this property when no width has been set stores 0 px in the control style, so
        /// the default seen here is zero. Any width that is assigned is kept and returned instead.
        /// </summary>
        public override Unit BorderWidth {
            get {
                if (this.ControlStyle.BorderWidth.IsEmpty) {
                    this.ControlStyle.BorderWidth = Unit.Pixel(0);
                }
                return this.ControlStyle.BorderWidth;
            }
            set {
                this.ControlStyle.BorderWidth = value;
            }
        }
    }
}
