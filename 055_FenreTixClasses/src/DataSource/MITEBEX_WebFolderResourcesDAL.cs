/*
 * Exposes the files in an item's folder as web resources. The folder comes from the wrapped folder
 * DAL. Each file is paired with an address that maps its physical path under the application
 * folder onto the application URL, and both come from a descriptor found through the parent
 * service. Lookup, save and delete all resolve a resource name inside that folder and refuse,
 * before touching any file, a name that resolves outside it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Services;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Web;

namespace FenreTix.Classes.DataSource
{
    public class MITEBEX_WebFolderResourcesDAL : MITEBEX_IResourceManager, MITEBEX_IResourceLoadManager, MITEBEX_IResourceSaveManager, MITEBEX_IResourceDeleteManager, MITEBEX_IHasParent<MITEBEX_IService>
    {
        private readonly MITEBEX_FolderDAL _dal;
        private readonly MITEBEX_IService _environmentHook;
        private MITEBEX_ApplicationLocationDescriptor _lazyApplicationLocationDescriptor;
        /// <summary>
        /// Both arguments are required, and a null in either one throws before any field is set.
        /// </summary>
        public MITEBEX_WebFolderResourcesDAL(MITEBEX_FolderDAL dal , MITEBEX_IService environmentHook)
        {
            if (dal == null) throw new MITEBEX_ArgumentNullException(2011 , "dal" , "Cannot serve a null DAL");
            if(environmentHook == null) throw new MITEBEX_ArgumentNullException(2012 , "environmentHook" , "Cannot initialize using a null environment hook");
            _dal = dal;
            _environmentHook = environmentHook;
        }

        public MITEBEX_IService Parent
        {
            get { return _environmentHook; }
        }

        private MITEBEX_ApplicationLocationDescriptor ApplicationLocationDescriptor
        {
            // The ?? keeps only a non-null lookup result, so if FindService returns null nothing
            // is stored and the search repeats on the next access.
            get { return _lazyApplicationLocationDescriptor ?? (_lazyApplicationLocationDescriptor = Parent.FindService<MITEBEX_ApplicationLocationDescriptor>()); }
        }


        public MITEBEX_ICode[] GetAllResourcesCodes(MITEBEX_ICode itemCode)
        {
            List<MITEBEX_ICode> result = new List<MITEBEX_ICode>();

            String parentFolder = _dal.GetFolderFullPathForItemKey(itemCode);

            DirectoryInfo di = new DirectoryInfo(parentFolder);
            // An item with no folder yet has no resources, so the result is an empty array rather
            // than an exception.
            if (di.Exists == false) return result.ToArray();

            // Only files directly in the folder are listed, not subfolders or their contents.
            FileInfo[] fiArr = di.GetFiles();
            foreach (FileInfo fi in fiArr)
            {
                String virtualPath = MITEBEX_UtilsWeb.ResolveVirtualFileNameAgainstPhysicalFileName(fi, ApplicationLocationDescriptor.ApplicationFolder, ApplicationLocationDescriptor.ApplicationUrlString);
                Uri uri = new Uri(virtualPath);
                MITEBEX_ICode webRes = new MITEBEX_WebFSResource(fi , uri , fi.Name);
                result.Add(webRes);
            }

            return result.ToArray();
        }

        public MITEBEX_ICode FindResourceByCode(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, Boolean generateNewResourceCodeIfNotFound)
        {
            if (resourceCode == null) return null;
            // A missing code, or one whose value fails the readable-content check, finds nothing,
            // even when generateNewResourceCodeIfNotFound is set.
            if (MITEBEX_Utils.HasReadableContent(resourceCode.Value) == false) return null;

            MITEBEX_ICode[] codes = GetAllResourcesCodes(itemCode);
            String s = resourceCode.Value;
            // A resource matches when the requested string equals, case-sensitively, its code
            // value, its file's full physical path or its full address, and the first match in
            // listing order wins.
            foreach (MITEBEX_ICode code in codes)
            {
                if (code.Value == s) return code;

                if (code is MITEBEX_FSResource)
                {
                    MITEBEX_FSResource fsR = (MITEBEX_FSResource) code;
                    if(fsR.FilePath != null && fsR.FilePath.FullName == s) return code;
                }

                if (code is MITEBEX_WebFSResource)
                {
                    MITEBEX_WebFSResource fsWR = (MITEBEX_WebFSResource)code;
                    if(fsWR.UriPath != null && fsWR.UriPath.ToString() == s) return code;
                }
            }

            // When nothing matches, a code is built from the name without creating any file, and a
            // name that escapes the folder throws ArgumentException.
            return generateNewResourceCodeIfNotFound ? GetNewResourceCode(itemCode , resourceCode) : null;
        }

        private MITEBEX_ICode GetNewResourceCode(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode)
        {
            String resourceCodeName = resourceCode.Value;

            String parentFolder = _dal.GetFolderFullPathForItemKey(itemCode);

            FileInfo fi = GetResourceFileInfo(parentFolder, resourceCodeName);
            if (fi == null) throw new ArgumentException("Resource name must refer to a file inside the item folder", "resourceCode");

            String virtualPath = MITEBEX_UtilsWeb.ResolveVirtualFileNameAgainstPhysicalFileName(fi, ApplicationLocationDescriptor.ApplicationFolder, ApplicationLocationDescriptor.ApplicationUrlString);
            Uri uri = new Uri(virtualPath);
            MITEBEX_WebFSResource webRes = new MITEBEX_WebFSResource(fi, uri, resourceCodeName);
            return webRes;
        }

        /// <summary>
        /// Returns null when the name resolves outside parentFolder. With C:\items\42, the name
        /// ..\43\a.txt becomes C:\items\43\a.txt, which lacks the prefix C:\items\42\, so null; a
        /// rooted name or . is refused the same way.
        /// </summary>
        private static FileInfo GetResourceFileInfo(String parentFolder, String resourceCodeName)
        {
            String baseFolder = Path.GetFullPath(parentFolder);
            // The trailing separator stops a sibling such as C:\items\421 from passing the
            // case-insensitive prefix test for C:\items\42.
            if (!baseFolder.EndsWith(Path.DirectorySeparatorChar.ToString()))
            {
                baseFolder += Path.DirectorySeparatorChar;
            }
            String fullPath = Path.GetFullPath(Path.Combine(parentFolder, resourceCodeName));
            if (!fullPath.StartsWith(baseFolder, StringComparison.OrdinalIgnoreCase)) return null;
            return new FileInfo(fullPath);
        }

        public MITEBEX_ICode[] SaveResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode, MemoryStream resourceContent)
        {
            MITEBEX_ICode code = GetNewResourceCode(itemCode, resourceCode);

            MITEBEX_WebFSResource webFsResource = code as MITEBEX_WebFSResource;
            Byte[] bytes = resourceContent.ToArray();
            
            // An existing file of that name is overwritten, and the item folder must already exist
            // because WriteAllBytes does not create directories.
            File.WriteAllBytes(webFsResource.FilePath.FullName , bytes);
            
            return new []{(MITEBEX_ICode)webFsResource};
        }

        public void DeleteResource(MITEBEX_ICode itemCode, MITEBEX_ICode resourceCode)
        {
            // A null code, a name resolving outside the item folder, or a file that is already
            // gone all make deletion a silent no-op.
            if (resourceCode == null) return;

            String resourceCodeName = resourceCode.Value;

            String parentFolder = _dal.GetFolderFullPathForItemKey(itemCode);

            FileInfo fi = GetResourceFileInfo(parentFolder, resourceCodeName);
            if (fi != null && fi.Exists)
            {
                fi.Delete();
            }
        }

    }
}
