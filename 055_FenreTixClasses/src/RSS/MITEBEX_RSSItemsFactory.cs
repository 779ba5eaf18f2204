using System;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.Security;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.RSS
{
	public class MITEBEX_RSSItemsFactory
		: MITEBEX_AbstractFactory
	{
		public MITEBEX_RSSItemsFactory(MITEBEX_IDAL ds)
			: base(ds)
		{
		}

		public override MITEBEX_IFactoryGeneratedObject GetNewItemInstanceFromType(Type itemType, MITEBEX_IIdentityProfile identity)
		{
			if (itemType == null)
			{
				throw new MITEBEX_ArgumentNullException(205,
				                                    "itemType", "The given type is null !");
			}

			// This check relies on the array filled in InitializeSupportedBasicTypesArray, and any
			// other type throws code 206.
			if (!CanGenerateInstancesOfType(itemType))
			{
				throw new MITEBEX_ArgumentException(206, "Unsupported type " +
				                                     itemType.FullName, "itemType");
			}
			// The returned feed holds no XML until it is loaded.
			return new MITEBEX_RSSFeed(this);
		}

		public override Type GetRequestedObjectTypeFromKey(MITEBEX_ICode key)
		{
			if (key == null)
			{
				throw new MITEBEX_ArgumentNullException(207,
				                                    "key", "The given key is null !");
			}
			if (!key.Value.StartsWith("http://", StringComparison.InvariantCultureIgnoreCase)
			    && !key.Value.StartsWith("https://", StringComparison.InvariantCultureIgnoreCase))
			{
				throw new MITEBEX_ArgumentException(208,
				                                "The given key is not a valid URL !",
				                                "key");
			}
			return typeof (MITEBEX_RSSFeed);
		}

		public override void InitializeSupportedBasicTypesArray()
		{
			SupportedBasicTypes = new[]
			                      {
			                      	typeof (MITEBEX_RSSFeed)
			                      };
		}
	}
}
