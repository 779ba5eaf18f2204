/*
 * Holds culture names in a string list that serializes to XML, each element tagged cultureName.
 * CheckItemValue rejects any item that CultureInfo.GetCultureInfo cannot resolve. The first entry
 * acts as the default: fallback lookups return it whenever the requested name is absent or blank.
 * The CultureInfo helpers build new CultureInfo objects from the stored names.
 */
using System;
using System.Globalization;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Collections.Generic;

namespace FenreTix.Classes.Globalization
{
	/// <summary>
	/// This class inherits from the XmlSerializableStringList class and it implements ICultureNamesList. It represents a collection that stores a list of string tagged as RFC1766 name of culture
	/// </summary>
	public class MITEBEX_CultureNamesList : MITEBEX_XmlSerializableStringList, MITEBEX_ICultureNamesList
	{
		#region Constructors

		public MITEBEX_CultureNamesList() : base()
		{
		}

		public MITEBEX_CultureNamesList(CultureInfo item)
			: base(item == null ? null : item.Name)
		{
		}

		public MITEBEX_CultureNamesList(string item)
			: base(item)
		{
		}	
		
		public MITEBEX_CultureNamesList(string[] array)
			: base(array)
		{
		}

		public MITEBEX_CultureNamesList(List<string> list)
			: base(list)
		{
		}

		public MITEBEX_CultureNamesList(MITEBEX_XmlWeakTypedSerializableDeserializableList<string> srcList)
			: base(srcList)
		{
		}

		#endregion

		public void Add(CultureInfo ci)
		{
			if (ci == null)
				throw new MITEBEX_ArgumentNullException(809L, "ci", "Cannot add a null culture info");
			
			Add(ci.Name);
		}

		/// <summary>
		/// Any exception from GetCultureInfo, such as for an unknown name, is caught, written to
		/// the console and turned into false.
		/// </summary>
		public static bool CheckCultureName(string v)
		{
			try
			{
				CultureInfo c = CultureInfo.GetCultureInfo(v);
				return true;
			}
			catch (Exception ex)
			{
				Console.Write("Safe try-catch test. Ignore this exception:" + ex.Message);
				return false;
			}
		}

		/// <summary>
		/// An empty list gives an empty string rather than an exception.
		/// </summary>
		public string GetFirstCultureName()
		{
			if (Count <= 0)
				return string.Empty;
			
			return this[0];
		}

		public CultureInfo GetFirstCultureInfo()
		{
			if (Count <= 0)
				return null;
			
			return GetCultureInfo(0);
		}

		public CultureInfo GetCultureInfo(int index)
		{
			return new CultureInfo(this[index]);
		}

		public CultureInfo GetCultureInfoFallBack(string cultureName)
		{
			string fallBack = GetCultureFallBack(cultureName);
		
			if (MITEBEX_Utils.HasReadableContent(fallBack))
				return new CultureInfo(fallBack);
		
			return null;
		}

		/// <summary>
		/// A blank name skips the lookup and yields the first entry, or null on an empty list.
		/// </summary>
		public CultureInfo SafeGetCultureInfoFallBack(string cultureName)
		{
			if (!MITEBEX_Utils.HasReadableContent(cultureName))
			{
				if (Count == 0)
					return null;
				
				return new CultureInfo(this[0]);
			}

			return GetCultureInfoFallBack(cultureName);
		}
		
		public CultureInfo GetCultureInfoFallBack(CultureInfo ci)
		{
			string fallBack = ci == null ? string.Empty : ci.Name;
			return GetCultureInfoFallBack(fallBack);
		}
		
		/// <summary>
		/// An exact match returns the name itself, otherwise the first entry, e.g. for
		/// ["en-US","it-IT"] "it-IT" gives "it-IT" and "fr-FR" gives "en-US"; an empty list gives
		/// an empty string, which GetCultureInfoFallBack turns into null.
		/// </summary>
		public string GetCultureFallBack(string cultureName)
		{
			if (Count == 0)
				return string.Empty;
			
			if (Contains(cultureName))
				return cultureName;
			
			return this[0];
		
		}

		/// <summary>
		/// Compares the culture's Name with ordinal, case-sensitive equality, so names differing
		/// only in case do not match.
		/// </summary>
		public bool Contains(CultureInfo ci)
		{
			if (ci == null)
				return false;

			foreach (string str in this)
				if (str == ci.Name)
					return true;
			
			return false;
		}

		public override string ToString()
		{
			return GetType() + "(" + MITEBEX_Utils.GetCSV(this) + ")";
		}

		/// <summary>
		/// Returns the tag name of this collection
		/// </summary>
		/// <returns></returns>
		public override string GetInnerElementTagName()
		{
			return "cultureName";
		}

		/// <summary>
		/// Runs on each item being added: the base check first, then an unresolvable name throws
		/// MITEBEX_Exception 810.
		/// </summary>
		protected override void CheckItemValue(string item)
		{
			base.CheckItemValue(item);
		
			if (!CheckCultureName(item))
				throw new MITEBEX_Exception(810L, string.Format("'{0}' is not a valid RFC1766 Culture Name", MITEBEX_Utils.SafeCastToString(item)));
		}

		public override bool CheckItemsValidityByReflectionInspection()
		{
			return false;
		}

	}
}
