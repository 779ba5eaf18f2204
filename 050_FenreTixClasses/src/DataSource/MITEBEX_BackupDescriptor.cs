/*
 * Records one backup: its code, last save time, size and the data source holding it, all set by
 * the constructor. The attributes mark Code as the primary key and LastSaveDate and Size as
 * input/output fields; Source has no attribute.
 */
#region Using Directives

using System;

using FenreTix.Classes.Codes;
using FenreTix.Classes.DesignPatterns.Adapter;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.DataSource;
using FenreTix.Classes;

#endregion

namespace FenreTix.Classes.DataSource
{
    public class MITEBEX_BackupDescriptor : MITEBEX_IBackupDescriptor
    {

        /// <summary>
        /// Backup datasource
        /// </summary>
        public MITEBEX_IDAL Source { get; set; }

        
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.None)]
        public DateTime LastSaveDate { get; set; }

        /// <summary>
        /// Size can only be set through the constructor.
        /// </summary>
        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.None)]
        public long Size { get; private set; }

        [MITEBEX_DataInterfaceField(MITEBEX_Direction.InputOutput, MITEBEX_KeyType.Primary)]
        public MITEBEX_IBackupCode Code { get; set; }

        public MITEBEX_BackupDescriptor(MITEBEX_IBackupCode backupKey, DateTime dt, long size, MITEBEX_IDAL ds)
        {
            Code = backupKey;
            Size = size;
            LastSaveDate = dt;
            Source = ds;
        }
    }
}
