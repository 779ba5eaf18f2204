/*
 * Collects MEF exports in insertion order, refusing null, and exposes them as an array copy, an
 * enumerator over the live list, or a count.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ComponentModel.Composition.Primitives;

namespace Due.MEF
{
	public class Due_ExportsManager : Sys.Due_BaseManager
	{
		public void AddExport(Export export)
		{
			if (export == null)
			{
				throw new ArgumentNullException("export", "Cannot add a null export");
			}

			_exports.Add(export);
		}

		/// <summary>
		/// Items are added one at a time, so a null element throws after the earlier elements are
		/// already stored.
		/// </summary>
		public void AddExports(IEnumerable<Export> exportsList)
		{
			if (exportsList == null)
			{
				throw new ArgumentNullException("exportsList", "Cannot add a null exports list");
			}

			foreach (Export export in exportsList)
			{
				AddExport(export);
			}
		}

		public IEnumerator<Export> GetExportsEnumerator()
		{
			return (IEnumerator<Export>)_exports.GetEnumerator();
		}

		public Export[] GetExports()
		{
			return _exports.ToArray();
		}

		public int Count
		{
			get 
			{
				return _exports.Count; 
			}
		}

		private List<Export> _exports = new List<Export>();
	}
}
