/*
 * Pairs a backup's data with its descriptor. Some constructors take the data object directly. The
 * others load it by casting the descriptor's data source to MITEBEX_IDataBackupManager and calling
 * LoadBackupData with the backup code. In both cases the data is stored through the container's
 * SetObject, which applies CanManageObject, and only the constructors that take a descriptor
 * reject a null descriptor.
 */
#region Using Directives

using System;
using System.Security;
using System.Security.Permissions;

using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Utils;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.Xml;

using FenreTix.Classes;

#endregion

namespace FenreTix.Classes.DataSource
{
    public class MITEBEX_BackupContainer : MITEBEX_Container<object>, MITEBEX_IBackupContainer
    {
        #region > Constructors <

        public MITEBEX_BackupContainer(MITEBEX_IBackupCode backupKey, DateTime dt, long size, MITEBEX_IDAL ds)
            : base()
        {
            Descriptor = new MITEBEX_BackupDescriptor(backupKey, dt, size, ds);
            // The cast needs ds to implement MITEBEX_IDataBackupManager; otherwise an
            // InvalidCastException is thrown before any data is loaded.
            base.SetObject( ((MITEBEX_IDataBackupManager) ds).LoadBackupData(backupKey) );
        }

        public MITEBEX_BackupContainer(MITEBEX_IBackupCode backupKey, DateTime dt, long size, MITEBEX_IDAL ds, object ogg)
            : base(ogg)
        { // set parent object first
            Descriptor = new MITEBEX_BackupDescriptor(backupKey, dt, size, ds);
        }

        public MITEBEX_BackupContainer(MITEBEX_IBackupDescriptor descriptor, object ogg)
            : base(ogg)
        { // set parent object first
            if (descriptor == null)
            {
                throw new MITEBEX_ArgumentNullException(
                    1006L, 
                    "descriptor",
                    "Unable to create a new backup container without a valid backup descriptor");
            }

            Descriptor = descriptor;
        }

        public MITEBEX_BackupContainer(MITEBEX_IBackupDescriptor descriptor)
        {
            if (descriptor == null)
            {
                throw new MITEBEX_ArgumentNullException(
                    1007L,
                    "descriptor",
                    "Unable to create a new backup container without a valid backup descriptor");
            }


            Descriptor = descriptor;
            
            // Descriptor is already assigned at this point, but a descriptor without a source
            // still aborts construction with code 1008.
            MITEBEX_IDAL ds = descriptor.Source;
            if (ds == null)
            {
                throw new MITEBEX_Exception(
                    1008L,
                    "Unable to create a new backup container without a valid datasource inside the given backup descriptor");
            }

            // Loads by the descriptor's Code, with the same cast requirement as the first
            // constructor.
            SetObject(((MITEBEX_IDataBackupManager) ds).LoadBackupData(descriptor.Code));
        }

        #endregion

        #region > Descriptor <

        /// <summary>
        /// Assigning a new descriptor later does not reload the stored data object.
        /// </summary>
        public MITEBEX_IBackupDescriptor Descriptor { get; set; }

        #endregion
    }
}
