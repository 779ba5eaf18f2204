/*
 * Static helpers for code collections. They turn code arrays into value strings and back, read a
 * value with a fallback for a null code, drop codes with repeated values, and convert a sequence
 * of one code type into another. Null input returns null in every method except Convert.
 */
using FenreTix.Classes.Utils;
using System;
using System.Collections.Generic;
using System.Xml;

namespace FenreTix.Classes.Codes {
	public static class MITEBEX_UtilsCodes {
		#region codes to string values generators

		/// <summary>
		/// A null element inside the array makes the Value read throw.
		/// </summary>
		public static string[] GetCodesValues<T> (T[] codes) where T : MITEBEX_ICode {
			if(codes == null) {
				return null;
			}
			string[] values = new string[codes.Length];
			for(int i = 0; i < codes.Length; i++) {
				values[i] = codes[i].Value;
			}
			return values;
		}

		/// <summary>
		/// Each value goes through the Value setter, so subclass validation runs and its exceptions
		/// propagate.
		/// </summary>
		public static T[] GetCodes<T> (string[] codes) where T : MITEBEX_StringCode, new() {
			if(codes == null) {
				return null;
			}
			T[] values = new T[codes.Length];
			for(int i = 0; i < codes.Length; i++) {
				var newCode = new T();
				newCode.Value = codes[i];
				values[i] = newCode;
			}
			return values;
		}

		#endregion

		#region safe storing value getters

		public static string SafeGet (MITEBEX_ICode c) {
			return SafeGet(c, String.Empty);
		}

		/// <summary>
		/// Uses the fallback string only when the code itself is null.
		/// </summary>
		public static string SafeGet (MITEBEX_ICode c, string s) {
			if(c == null)
				return MITEBEX_Utils.SafeCastToString(s);
			return c.Value;
		}

		#endregion

		#region unique values generators

		/// <summary>
		/// Keeps the first code for each value and preserves order, by scanning the kept list for
		/// each item. Example: values A, B, A give [A, B].
		/// </summary>
		public static List<T> GetUniqueValues<T> (IEnumerable<T> srcCodes) where T : MITEBEX_ICode {
			if(srcCodes == null) {
				return null;
			}
			var list = new List<T>();
			bool repeated;
			foreach(T c in srcCodes) {
				repeated = false;
				foreach(T c2 in list) {
					if(c2.Value == c.Value) {
						repeated = true;
						break;
					}
				}
				if(repeated == false) {
					list.Add(c);
				}
			}
			return list;
		}

		/// <summary>
		/// Deduplicates on the key's Value; the XmlNode paired with the first occurrence is kept.
		/// </summary>
		public static List<KeyValuePair<MITEBEX_ICode, XmlNode>> GetUniqueValues (IEnumerable<KeyValuePair<MITEBEX_ICode, XmlNode>> srcCodes) {
			if(srcCodes == null) {
				return null;
			}
			var list = new List<KeyValuePair<MITEBEX_ICode, XmlNode>>();
			bool repeated;
			foreach(var c in srcCodes) {
				repeated = false;
				foreach(var c2 in list) {
					if(c2.Key.Value == c.Key.Value) {
						repeated = true;
						break;
					}
				}
				if(repeated == false) {
					list.Add(c);
				}
			}
			return list;
		}

		#endregion

		#region conversions

		/// <summary>
		/// BridgeType is the concrete class instantiated, because DstType may be an interface. It
		/// needs a parameterless constructor for Activator.CreateInstance. Null items are skipped
		/// or added as default(DstType), and a failed conversion is skipped or rethrown, as the two
		/// flags choose.
		/// </summary>
		public static List<DstType> Convert<SrcType, DstType, BridgeType> (this IEnumerable<SrcType> srcList, bool ignoreNullItems, bool ignoreConversionErrors)
			where SrcType : MITEBEX_ICode
			where DstType : MITEBEX_ICode
			where BridgeType : DstType {
			var list = new List<DstType>();
			foreach(var c in srcList) {
				MITEBEX_ICode currentCode = c;
				try {
					if(currentCode == null) {
						if(ignoreNullItems) {
							continue;
						} else {
							list.Add(default(DstType));
							continue;
						}
					}
					var dstCode = Activator.CreateInstance<BridgeType>();
					// Setting Value on the new instance is where a destination type can reject an
					// incompatible source value.
					dstCode.Value = currentCode.Value;
					list.Add(dstCode);
				} catch(Exception ex) {
					if(ignoreConversionErrors) {
						continue;
					} else {
						throw ex;
					}
				}
			}
			return list;
		}

		#endregion
	}
}
