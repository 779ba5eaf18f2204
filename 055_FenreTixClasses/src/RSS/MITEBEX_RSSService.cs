/*
 * RSS provider service that builds its factory from the attached data source. A search keeps the
 * stored feeds whose code string contains the search words, checked for the given identity. It
 * then unwraps the matching item handlers into feed objects.
 */
using FenreTix.Classes.DataSource;
using FenreTix.Classes.DesignPatterns.Factory;
using FenreTix.Classes.DesignPatterns.Provider;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;
using FenreTix.Classes.Text;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.RSS
{
	public class MITEBEX_RSSService
		: MITEBEX_ProviderService<MITEBEX_RSSFeed>
	{
		public MITEBEX_RSSService(MITEBEX_IService o)
			: base(o)
		{
		}

		#region Protected methods

		protected override MITEBEX_Provider GetNewItemsProviderInstance()
		{
			return new MITEBEX_Provider();
		}

		protected override MITEBEX_IAbstractFactory AllocatesFactory(MITEBEX_IDAL appoDS)
		{
			return new MITEBEX_RSSItemsFactory(appoDS);
		}

		#endregion

		public override string Name
		{
			get { return "RSS Sub System"; }
		}

		public override MITEBEX_RSSFeed[] FindAsArrayBySearchString(string searchString, MITEBEX_IIdentityProfile identity)
		{
			// When HasReadableContent rejects the text, an empty array comes back and the provider
			// is not queried.
			if (!MITEBEX_Utils.HasReadableContent(searchString))
			{
				return new MITEBEX_RSSFeed[] {};
			}
			var filter = new MITEBEX_RSSFeedContainsWords(searchString, MITEBEX_MatchOperator.Or);
			var itemsArray = Provider.FindAll(filter.Match, identity);
			var returningArray = MITEBEX_ItemHandler.UnwrapContainersArray<MITEBEX_RSSFeed>(
				itemsArray);
			return returningArray;
		}
	}
}
