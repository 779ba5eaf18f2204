/*
 * Marks a bound menu item as selected when it is the remembered item. For each bound item, a
 * private selectability extender, created disabled, decides whether the item may be selected. The
 * item is then selected only if its DataPath equals the stored item's DataPath.
 */
using System.Web;
using System.Web.UI.WebControls;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Services;

namespace FenreTix.Classes.Controls {
	public class MITEBEX_KeepSelectionExtender : MITEBEX_MenuExtender {
		private readonly MenuItem _item;

		private readonly MITEBEX_SelectabilityMenuExtender _selectabilityMenuExtender;

		public MITEBEX_KeepSelectionExtender(MITEBEX_IService ownerSSS, bool enabled, MenuItem item, HttpContext context)
			: base(ownerSSS, enabled, context) {
			_item = item;
			_selectabilityMenuExtender = new MITEBEX_SelectabilityMenuExtender(ownerSSS, false, context);
		}

		protected override void MenuItemDataBound(object sender, MenuItem e, MITEBEX_IIdentityProfile identity) {
			// With no remembered item nothing is ever selected.
			if((e == null) || (_item == null))
				return;
			if(_selectabilityMenuExtender.GetSelectability(e) && (e.DataPath == _item.DataPath))
				e.Selected = true;
		}
	}
}
