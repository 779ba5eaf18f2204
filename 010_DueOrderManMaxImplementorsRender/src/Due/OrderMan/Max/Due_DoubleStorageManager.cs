using System.Collections.Generic;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace Due.Sys
{
	/// <summary>
	/// Keeps values by key both in memory and in one file per key under WorkingFolder.
	/// </summary>
	public abstract class Due_DoubleStorageManager<K, V> : Due_BaseManager
		where V : class
	{
		private readonly Dictionary<K, V> _dataCache = new Dictionary<K, V>();

		public Dictionary<K, V> DataCache
		{
			get { return _dataCache; }
		}

		public virtual string WorkingFolder
		{
			get
			{
				string folder = GetSimpleSetting("WorkingFolder", Path.Combine(Path.GetTempPath(), GetType().Name));
				if (!Directory.Exists(folder))
					Directory.CreateDirectory(folder);
				return folder;
			}
		}

		protected abstract string GetFilePath(K key);

		public bool IsStoredInMemory(K key)
		{
			return _dataCache.ContainsKey(key);
		}

		/// <summary>Loads the value of the key from its file when memory does not hold it yet.</summary>
		public void SyncDataStorage(K key)
		{
			if (IsStoredInMemory(key))
				return;
			string path = GetFilePath(key);
			if (!File.Exists(path))
				return;
			using (FileStream fs = File.OpenRead(path))
			{
				_dataCache[key] = (V)new BinaryFormatter().Deserialize(fs);
			}
		}

		public void SaveToFileAndCache(K key, V data)
		{
			_dataCache[key] = data;
			using (FileStream fs = File.Create(GetFilePath(key)))
			{
				new BinaryFormatter().Serialize(fs, data);
			}
		}
	}

	/// <summary>
	/// Pairs (old, new) sorted by their string key.
	/// </summary>
	public class Due_PairSortedDictionaryKeyString<T> : SortedDictionary<string, Due_Pair<T, T>>
	{
	}
}
