/*
 * Supplies the list's item factory: an empty plain string code for each XML node.
 */
using System.Xml;

namespace FenreTix.Classes.Codes {
	public class MITEBEX_StringCodesList : MITEBEX_CodesList<MITEBEX_StringCode> {

		protected override MITEBEX_StringCode GetNewItemInstance (XmlNode n) {
			return new MITEBEX_StringCode();
		}

	}

}
