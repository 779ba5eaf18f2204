/*
 * Holds named web security presets in a list sorted by key. The constructor registers one entry
 * under All that grants access to everyone. The grant is given twice: as rule XML with users and
 * roles sections, and as a web.config authorization section.
 */
using System.Collections.Generic;

namespace FenreTix.Classes.Security
{
	public class MITEBEX_WebConfigurationSchemas
	{
		public readonly SortedList<string, MITEBEX_WebSecuritySet> Schemas = new SortedList<string, MITEBEX_WebSecuritySet>();

		public MITEBEX_WebConfigurationSchemas()
		{
			// The indexer replaces an existing All entry instead of throwing. In web.config, *
			// means every authenticated user and ? means anonymous users, so allowing "*,?" admits
			// everybody.
			Schemas["All"] = new MITEBEX_WebSecuritySet
			                 {
			                 	Name = "Tutti",

			                 	#region RCISecurityXml

			                 	RCISecurityXml = @"<users><rule><authorization>Allow</authorization><entity><![CDATA[*]]></entity></rule></users>" +
			                 	                 @"<roles />",

			                 	#endregion

			                 	#region WebConfigSecurityXml

			                 	WebConfigSecurityXml = "<?xml version=\"1.0\"?>\n" +
			                 	                       "<configuration>\n" +
			                 	                       "    <system.web>\n" +
			                 	                       "        <authorization>\n" +
			                 	                       "            <allow users=\"*,?\" />\n" +
			                 	                       "        </authorization>\n" +
			                 	                       "    </system.web>\n" +
			                 	                       "</configuration>\n"
#endregion
			                 };
		}
	}
}
