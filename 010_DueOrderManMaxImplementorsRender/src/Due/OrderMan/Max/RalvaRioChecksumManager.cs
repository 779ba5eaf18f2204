/*
 * Keeps the last known diagnostic state of each device, keyed by an int such as its serial number.
 * The state is held both in memory and in a file named after the key, using the storage provided
 * by Due_DoubleStorageManager. GetStateComparision syncs the storage for the key, then reports
 * every property whose incoming value differs from the stored one as a name mapped to an old and
 * new pair. SetChecksum records a new state and RemoveChecksum forgets one. Calling the comparison
 * before SetChecksum is what shows the changes since the last saved state.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using Due.EasyPos;
using Due.Globalization;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.DAL;
using Due.Sys;
using log4net;
using EldaTor;

namespace Due.OrderMan.Max
{
	/// <summary>
	/// Holds data
	/// </summary>
	public class RalvaRioChecksumManager: Due_DoubleStorageManager<int, Due_MaxDataClass>
	{


		#region Methods

		protected override string GetFilePath(int key)
		{
			// For example, key 1234 maps to the file 1234.chk inside WorkingFolder.
			string filePath = Path.Combine(WorkingFolder, key + ".chk");

			return filePath;
		}


		public Due_PairSortedDictionaryKeyString<object> GetStateComparision(int key, MaxDataClass data)
		{
			// FORWARD
			return GetStateComparision(key, new Due_MaxDataClass((MaxData)data));
		}

		public Due_PairSortedDictionaryKeyString<object> GetStateComparision(int key, Due_MaxDataClass data)
		{
			// START WITH MEMORY FIRST
			SyncDataStorage(key);

			Due_PairSortedDictionaryKeyString<object> ret;
			// CHECK IF WE HAVE CACHED THE VALUES
			if (IsStoredInMemory(key))
			{
				// GET DIFFERENCES
				ret = GetDifferences(this.DataCache[key], data);
			}
			else
			{
				// GET DIFFERENCES
				ret = GetDifferences(null, data);
			}

			// RETURN
			return ret;
		}

		private Due_PairSortedDictionaryKeyString<object> GetDifferences(Due_MaxDataClass currentData, Due_MaxDataClass incomingData)
		{
			// Check
			if (incomingData == null)
			{
				throw new ArgumentNullException("incomingData", "Cannot get differences using a null incoming data reference");
			}


			Due_PairSortedDictionaryKeyString<object> retList = new Due_PairSortedDictionaryKeyString<object>();
 
			// GetProperties lists the public instance properties of the incoming object's runtime
			// type, and the same PropertyInfo is used to read the cached object.
			PropertyInfo[] fields = incomingData.GetType().GetProperties();

			foreach (PropertyInfo field in fields)
			{
				object currentFieldData = (currentData != null) ? field.GetValue(currentData, null) : null;
				object incomingFieldData = field.GetValue(incomingData, null);
				string fieldName = field.Name;

				AddIfDifferent(retList, fieldName, currentFieldData, incomingFieldData);
			}

			
			return retList;
		}

		/// <summary>
		/// When both values are null, nothing is added. Otherwise the values are compared with
		/// Equals on the boxed values, so for example BytesDiskFree going from 500 to 480 adds
		/// "BytesDiskFree" mapped to the pair (500, 480).
		/// </summary>
		private static void AddIfDifferent(Due_PairSortedDictionaryKeyString<object> retList, string key, object currentData, object incomingData)
		{
			if (currentData == null && incomingData != null)
			{
				retList.Add(key, new Due_Pair<object, object>(currentData, incomingData));
			}
			else if (currentData != null && incomingData == null)
			{
				retList.Add(key, new Due_Pair<object, object>(currentData, incomingData));
			}
			else if (currentData != null && !currentData.Equals(incomingData))
			{
				retList.Add(key, new Due_Pair<object, object>(currentData, incomingData));
			}
		}

		/// <summary>
		/// Clears both stores for the key. A missing cache entry or a missing file is simply
		/// skipped.
		/// </summary>
		public void RemoveChecksum(int serialNumber)
		{
			// REMOVE INDEX
			if (this.DataCache.ContainsKey(serialNumber))
			{
				this.DataCache.Remove(serialNumber);
			}

			// DELETE FILE
			string path = GetFilePath(serialNumber);
			if (File.Exists(path))
			{
				File.Delete(path);
			}
		}

		/// <summary>
		/// Set the new state of the device.
		/// </summary>
		/// <param name="serialNumber"></param>
		/// <param name="data"></param>
		public void SetChecksum(int serialNumber, MaxData data)
		{
			// Wraps the raw data and hands it to the base class to save in both the file and the
			// memory cache, so it becomes the baseline for the next comparison.
			SaveToFileAndCache(serialNumber, new Due_MaxDataClass(data));
		}
		#endregion // Methods
	} // EOF
} // EON
