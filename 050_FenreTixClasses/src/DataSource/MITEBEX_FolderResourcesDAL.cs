/*
 * Stores and retrieves an item's resources as plain files in that item's folder, whose path comes
 * from the wrapped MITEBEX_FolderDAL. Each resource is exposed as a MITEBEX_FSResource code that
 * pairs a FileInfo with a name. Listing, lookup, creation, saving and deletion all resolve names
 * through the folder listing or GetResourceFileInfo. The parent service also serves as the
 * environment from which the application location descriptor is found lazily, and that descriptor
 * maps files to virtual URLs.
 */
using System;
using System.Collections.Generic;
using System.IO;
using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;
using System.Xml.Serialization;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Security;
using log4net;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Web;

namespace FenreTix.Classes.DataSource
    {
    public class MITEBEX_FolderResourcesDAL : MITEBEX_IResourceManager, MITEBEX_IResourceLoadManager, MITEBEX_IResourceSaveManager, MITEBEX_IResourceDeleteManager, MITEBEX_IHasParent<MITEBEX_IService>
        {
        private readonly MITEBEX_FolderDAL _dal;
        private readonly MITEBEX_IService _environmentHook;
        private MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;

        public MITEBEX_FolderResourcesDAL(MITEBEX_FolderDAL dal, MITEBEX_IService environmentHook)
            {
            // Both arguments are required; each null is rejected with its own error number before
            // any field is set.
            if (dal == null) {
                throw new MITEBEX_ArgumentNullException(0x7db, "dal", "Cannot serve a null DAL");
            }
            if (environmentHook == null) {
                throw new MITEBEX_ArgumentNullException(0x7dc, "environmentHook", "Cannot initialize using a null environment hook");
            }
            _dal = dal;
            _environmentHook = environmentHook;
            }

        public MITEBEX_IService Parent
            {
            get
                {
                return _environmentHook;
                }
            }

        private MITEBEX_ApplicationLocationDescriptor ApplicationLocationDescriptor
            {
            get
                {
                // The result is cached after the first lookup. Parent must implement
                // MITEBEX_IServiceProvider or the cast throws, and a null result is not cached, so
                // the search repeats on the next access.
                if (_lazyApplicationLocationDescriptor == null)
                    {_lazyApplicationLocationDescriptor = ((MITEBEX_IServiceProvider)Parent).FindService<MITEBEX_ApplicationLocationDescriptor>();}
                return _lazyApplicationLocationDescriptor;
                }
            }


        public MITEBEX_ICode[] GetAllResourcesCodes(MITEBEX_ICode itemCode)
            {
            List<MITEBEX_ICode> codes = new List<MITEBEX_ICode>();
            string itemFolder = _dal.GetFolderFullPathForItemKey(itemCode);
            DirectoryInfo di = new DirectoryInfo(itemFolder);
            // A missing item folder yields an empty array, not an error.
            if (!di.Exists)
                return codes.ToArray();

            FileInfo[] resFiles = di.GetFiles();
            foreach (FileInfo fi in resFiles)
                {
                string virtualPath = MITEBEX_UtilsWeb.ResolveVirtualFileNameAgainstPhysicalFileName(fi, ApplicationLocationDescriptor.ApplicationFolder, ApplicationLocationDescriptor.ApplicationUrlString);
                // Constructing the Uri throws if the resolved virtual path is not a well-formed
                // URI, which aborts the whole listing.
                new Uri(virtualPath);

                // The code's value is the bare file name, for example pic.png, and this is what
                // FindResourceByCode compares first.
                MITEBEX_ICode code = new MITEBEX_FSResource(fi, fi.Name);
                codes.Add(code);
                }
            return codes.ToArray();
            }

        public MITEBEX_ICode FindResourceByCode(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, bool generateNewResourceCodeIfNotFound)
            {
            if (resourceCode == null || !MITEBEX_Utils.HasReadableContent(resourceCode.Value))
                return null;

            MITEBEX_ICode[] resourceCodes = GetAllResourcesCodes(itemCode);
            string rs = resourceCode.Value;
            // Matches either on the code value, which is the file name, or on the file's full
            // path, so both pic.png and its absolute path find the same resource; the first match
            // wins.
            foreach (MITEBEX_ICode code in resourceCodes)
                {
                if (code.Value == rs)
                    return code;

                if (code is MITEBEX_FSResource)
                    {
                    MITEBEX_FSResource fsres = (MITEBEX_FSResource)code;
                    if (fsres.FilePath != null)
                        {
                        if (fsres.FilePath.FullName == rs)
                            return code;
                        }
                    }
                }
            // The generated code only describes the would-be file; nothing is created on disk.
            if(generateNewResourceCodeIfNotFound)
                return GetNewResourceCode(itemCode, resourceCode);
            else
                return null;
            }

        private MITEBEX_ICode GetNewResourceCode(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode)
            {
            string resourceName = resourceCode.Value; //Name, not the rs Code
            string itemFolder = _dal.GetFolderFullPathForItemKey(itemCode);

            FileInfo newResFI = GetResourceFileInfo(itemFolder, resourceName);
            string virtualPath = MITEBEX_UtilsWeb.ResolveVirtualFileNameAgainstPhysicalFileName(newResFI, ApplicationLocationDescriptor.ApplicationFolder, ApplicationLocationDescriptor.ApplicationUrlString);
            new Uri(virtualPath);

            return new MITEBEX_FSResource(newResFI, resourceName);
            }

        private static FileInfo GetResourceFileInfo(string itemFolder, string resourceName)
            {
            // An empty or null folder falls back to the current directory. Both paths are made
            // absolute so that the prefix test compares like with like.
            string folderPath = Path.GetFullPath(string.IsNullOrEmpty(itemFolder) ? "." : itemFolder);
            string filePath = Path.GetFullPath(Path.Combine(folderPath, resourceName));
            // The trailing separator keeps a folder such as C:\data\item1 from accepting
            // C:\data\item10\x.png.
            string prefix = folderPath.EndsWith(Path.DirectorySeparatorChar.ToString()) ? folderPath : folderPath + Path.DirectorySeparatorChar;
            // Rejects names that leave the folder. With folder C:\data\item1, pic.png resolves to
            // C:\data\item1\pic.png and passes, while ..\x.png resolves to C:\data\x.png and
            // throws. A rooted name also fails, because Path.Combine returns it unchanged. The
            // comparison ignores case.
            if (!filePath.StartsWith(prefix, StringComparison.OrdinalIgnoreCase))
                throw new ArgumentException("Resource name '" + resourceName + "' does not refer to a file inside the item folder", "resourceCode");
            return new FileInfo(filePath);
            }

        public MITEBEX_ICode[] SaveResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, MemoryStream resourceContent)
            {
            MITEBEX_ICode code = GetNewResourceCode(itemCode, resourceCode);
            MITEBEX_FSResource newResource = code as MITEBEX_FSResource;

            byte[] c1data = resourceContent.ToArray();
            // Creates the file or overwrites an existing one; ToArray copies the whole stream
            // regardless of its current position.
            File.WriteAllBytes(newResource.FilePath.FullName, c1data);

            return new MITEBEX_ICode[] { newResource };
            }

        public void DeleteResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode)
            {
            // A null code is ignored, as is a file that does not exist; a name outside the item
            // folder still throws from GetResourceFileInfo.
            if (resourceCode == null)
                {
                return;
                }

            string resourceName = resourceCode.Value; //Name, not the rs Code
            string itemFolder = _dal.GetFolderFullPathForItemKey(itemCode);

            FileInfo newResFI = GetResourceFileInfo(itemFolder, resourceName);
            if (newResFI.Exists)
                newResFI.Delete();
            }
        }
    }
