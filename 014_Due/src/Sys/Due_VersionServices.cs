/*
 * Describes versioned items and the outcome of comparing client and server versions.
 * Due_VersionedItem wraps a nullable System.Version that can be read or written as a whole, as a
 * string, or one component at a time. Due_VersionsComparision carries the comparison result as
 * plain settable properties, and Due_VersionsComparisionException attaches one such result to an
 * error code.
 */
using System;
using Due.Utils;
using FenreTix.Classes.Utils;

namespace Due.Sys
{
    public class Due_VersionedItem
    {
        public String VersionString
        {
            get
            {
                if (this.Version == null)
                    return null;

                return Version.ToString();
            }
            set
            {
                // A null string clears the version; any other string is converted by
                // Due_ReflectionUtils.To4Version. The getter gives back Version.ToString(), or
                // null when there is no version.
                if (value == null)
                    Version = null;
                else
                    Version = Due_ReflectionUtils.To4Version(value);
            }
        }

        public System.Version Version { get; set; }

        public int VersionMajor
        {
            get
            {
                EnsureVersion();
                return Version.Major;
            }
            set
            {
                EnsureVersion();
                Version = new Version(value, this.Version.Minor, this.Version.Build, this.Version.Revision);
            }
        }

        public int VersionMinor
        {
            get
            {
                EnsureVersion();
                return Version.Minor;
            }
            set
            {
                EnsureVersion();
                Version = new Version(Version.Major, value, this.Version.Build, this.Version.Revision);
            }
        }

        public int VersionBuild
        {
            get
            {
                EnsureVersion();
                return Version.Build;
            }
            set
            {
                EnsureVersion();
                Version = new Version(Version.Major, Version.Minor, value, this.Version.Revision);
            }
        }

        public int VersionRevision
        {
            get
            {
                EnsureVersion();
                return Version.Revision;
            }
            set
            {
                EnsureVersion();
                Version = new Version(Version.Major, Version.Minor, Version.Build, value);
            }
        }

        private void EnsureVersion()
        {
            if(this.Version == null)
                this.Version = new Version(0,0,0,0);
        }


        /// <summary>
        /// An item without a version is shown here as "Unversioned", while VersionString returns
        /// null for the same item.
        /// </summary>
        public override string ToString()
        {
            if (this.Version == null)
                return "Unversioned";
            else
                return this.Version.ToString();
        }
    }

    public class Due_VersionsComparision : Due_IHasDescriptionGetSet
    {
        /// <summary>
        /// Server Version
        /// </summary>
        public String ServerVersion { get; set; }

        /// <summary>
        /// Client Version
        /// </summary>
        public String ClientVersion { get; set; }

        /// <summary>
        /// Versioni Compatibile o no
        /// </summary>
        public bool AreVersionsCompatible { get; set; }

        /// <summary>
        /// Versione minima client richiesta che permetta server e client di comunicare
        /// </summary>
        public String MinimumRequiredClientVersion { get; set; }

        /// <summary>
        /// Descrizione (e non solo)
        /// </summary>
        public string Description { get; set; }
    }

    public class Due_VersionsComparisionException : MITEBEX_InvalidOperationException
    {
        #region PROPERTIES

        /// <summary>
        /// Stored exactly as passed to the constructor, including null, and read-only from outside.
        /// The code and message go to the base exception.
        /// </summary>
        public Due_VersionsComparision VersionsComparision { get; private set; }

        #endregion

        #region CONSTRUCTORS

        public Due_VersionsComparisionException(long code, Due_VersionsComparision versionsComparision)
            : base(code)
        {
            this.VersionsComparision = versionsComparision;
        }

        public Due_VersionsComparisionException(long code, string message, Due_VersionsComparision versionsComparision)
            : base(code, message)
        {
            this.VersionsComparision = versionsComparision;
        }

        public Due_VersionsComparisionException(long code, string message, Exception innerException, Due_VersionsComparision versionsComparision)
            : base(code, message, innerException)
        {
            this.VersionsComparision = versionsComparision;
        }

        #endregion
    }
}
