using Due.Sys;

namespace Due.ApplicationInfo
{
    /// <summary>
    /// Contains data about a product version.
    /// </summary>
    public class Due_SoftwareVersion : Due_VersionedItem, Due_IHasNameGetSet, Due_IHasDescriptionGetSet, Due_IHasId<int>
    {
        #region Impementations
        /// <summary>
        /// Get or sets the Description.
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Get or sets the Due_IHasName.Name.
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Get or sets the Due_IHasId Id.
        /// </summary>
        public int Id { get; set; }

        public override string ToString()
        {
            return string.Format("[{0}] {1} - rel.'{2}'"
                                 , base.ToString()
                                 , Name
                                 , Id);
        }
        #endregion
    }

    /// <summary>
    /// Add cpecific information for a software upgrade
    /// </summary>
    public class Due_SoftwareVersionInfo : Due_SoftwareVersion
    {
        /// <summary>
        /// Updated software package size
        /// </summary>
        public long PackageSize { get; set; }

        /// <summary>
        /// Get or sets the hash of the update package.
        /// </summary>
        public string PackageChecksum { get; set; }

        public override string ToString()
        {
            return string.Format("{0} ({1} bytes)", base.ToString(), PackageSize);
        }
    }

    /// <summary>
    /// Add cpecific information for a software upgrade to download*
    /// </summary>
    /// <remarks>
    /// * via HTTP or FTP
    /// </remarks>
    public class Due_SoftwareDownloadableVersionInfo : Due_SoftwareVersionInfo
    {
        /// <summary>
        /// Download URI for this version.
        /// </summary>
        public string DownloadUri { get; set; }
    }

    /// <summary>
    /// Add cpecific information for a software installer package
    /// </summary>
    public class Due_SoftwareInstallerPackage : Due_SoftwareVersionInfo
    {
        /// <summary>
        /// Get or sets the filename of the Software Installer. Should refer to
        /// just the filename i.e. setup.exe not the entire path.
        /// </summary>
        public string FileName { get; set; }

        /// <summary>
        /// Get or sets the AlternativeContentUri.
        /// </summary>
        /// <remarks>
        /// This is used as an alternative to the Content member
        /// and may give a path to the Installer file either as a local file
        /// or as a URL
        /// </remarks>
        public string AlternativeContentUri { get; set; }

        /// <summary>
        /// Get or sets the contents of the Installer Package File.
        /// </summary>
        public byte[] Content { get; set; }
    }
}
