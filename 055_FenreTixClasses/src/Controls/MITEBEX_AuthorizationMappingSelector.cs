/*
 * Fills a drop-down with the keys of an authorization mapping, one item per key, rebuilding the
 * list on each LoadData call while keeping the previously selected value selected if that key is
 * still present.
 */
namespace FenreTix.Classes.Controls
{
    using System.Collections.Generic;
	using System.Web.UI;
	using System.Web.UI.WebControls;
    using FenreTix.Classes.DataSource;
    using FenreTix.Classes.Security;

	[
    ToolboxData("<{0}:MITEBEX_AuthorizationMappingSelector runat=server></{0}:MITEBEX_AuthorizationMappingSelector>"),
	SupportsEventValidation, ValidationProperty("SelectedItem")
	]
    public class MITEBEX_AuthorizationMappingSelector : MITEBEX_DropDownList, MITEBEX_ILoad<MITEBEX_IAuthorizationMapping>
    {
        public MITEBEX_AuthorizationMappingSelector()
        { }

        public void LoadData(MITEBEX_IAuthorizationMapping src, MITEBEX_IIdentityProfile identity)
        {
            // Captured before Items.Clear, which would otherwise drop the selection; an item is
            // reselected only when its key equals this value exactly.
            var oldSelVal = SelectedValue;
            Items.Clear();

            foreach (string au in ((IDictionary<string, MITEBEX_IAuthorizationSet>) src).Keys)
            {
                var newItem = new ListItem(au, au, true);
                if (newItem.Value == oldSelVal)
                {
                    newItem.Selected = true;
                }
                Items.Add(newItem);
            }
        }
    }
}
