/*
 * Copies every item between two DALs: BulkCopy takes the source keys from GetAllKeys and calls
 * CopyItem for each, recording one result per attempted key with the caught exception or null.
 * CopyItem loads a node and saves it under the same code.
 */
using System;
using System.Collections.ObjectModel;
using System.Xml;
using log4net;
using FenreTix.Classes.Codes;
using FenreTix.Classes.Security;

namespace FenreTix.Classes.DataSource
{
	public class MITEBEX_DALBulkDataCopier
	{
		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_DALBulkDataCopier));

		public ReadOnlyCollection<MITEBEX_DALBulkDataCopierResult> BulkCopy(MITEBEX_IDAL sourceDAL, MITEBEX_IDAL destinationDAL, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IdentityProfile identity, Boolean continuesOnError, Boolean throwsOnError)
		{
			var result = new System.Collections.Generic.List<MITEBEX_DALBulkDataCopierResult>();
			MITEBEX_ICode[] codes = sourceDAL.GetAllKeys();
			foreach (MITEBEX_ICode code in codes)
			{
				try
				{
					CopyItem(sourceDAL, code, destinationDAL, saveMode, identity);
					result.Add(new MITEBEX_DALBulkDataCopierResult(code, null));
				}
				catch (Exception ex)
				{
					result.Add(new MITEBEX_DALBulkDataCopierResult(code, ex));
					if (continuesOnError)
					{
						_log.Error("BulkCopy", ex);
					}
					else
					{
						// When the copy stops at a failure, throwsOnError rethrows and the
						// collected results are lost; otherwise the loop ends and the results stop
						// at the failed key. For example, keys A, B, C with B failing gives [A ok,
						// B error].
						if (throwsOnError)
						{
							throw;
						}
						break;
					}
				}
			}

			return new ReadOnlyCollection<MITEBEX_DALBulkDataCopierResult>(result);
		}

		protected virtual void CopyItem(MITEBEX_IDAL sourceDAL, MITEBEX_ICode sc, MITEBEX_IDAL destinationDAL, MITEBEX_DataSourceSaveMode saveMode, MITEBEX_IdentityProfile identity)
		{
			XmlNode node = sourceDAL.LoadData(sc, identity);
			destinationDAL.SaveData(node, sc, saveMode, identity);
		}
	}
}
