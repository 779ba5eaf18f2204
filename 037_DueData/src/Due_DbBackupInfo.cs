/*
 * Pairs a database name with a backup file name; both are set by the constructor and can be
 * changed only inside the assembly.
 */
namespace Due.Data
{
	public class Due_DbBackupInfo
	{
		#region Properties

		public string DbName { get; internal set; }

		public string BackupFileName { get; internal set; }

		#endregion

		#region Constructor(s) of the class

		public Due_DbBackupInfo(string dbName, string backupFileName)
		{
			this.DbName = dbName;
			this.BackupFileName = backupFileName;
		}

		#endregion
	}
}
