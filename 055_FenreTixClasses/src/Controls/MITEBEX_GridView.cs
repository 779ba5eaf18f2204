/*
 * Adds client-side column filtering to the grid view. The indexes of filtered columns are kept as
 * a list, exposed as comma-separated text, saved in view state, and turned into a startup script
 * at pre-render.
 */
namespace FenreTix.Classes.Controls
{
    using System;
    using System.Collections.Generic;
	using System.ComponentModel;
	using System.Web.UI;
	using System.Web.UI.WebControls;
    using FenreTix.Classes.Utils;

	[
	DefaultEvent("SelectedIndexChanged"), 
	Designer("System.Web.UI.Design.WebControls.GridViewDesigner, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),
	ControlValueProperty("SelectedValue"),
	SupportsEventValidation
	]
	public class MITEBEX_GridView : GridView
	{
        [Bindable(true), Category("Behaviour"), DefaultValue(""), Themeable(false), Localizable(false), Browsable(true)]
        public string FilteredColumnIndexes
        {
            get
            {
                return MITEBEX_Utils.GetCSV(_filteredColumnIndexes.ToArray());
            }
            set
            {
                _filteredColumnIndexes.Clear();
                // The setter replaces the list rather than merging; splitting on "," with empty
                // entries removed turns "1,,3" into 1 and 3.
                _filteredColumnIndexes.AddRange(MITEBEX_Utils.FromCSVToIntList(value, new[]{","}, StringSplitOptions.RemoveEmptyEntries));
            }
        }
        private readonly List<int> _filteredColumnIndexes = new List<int>();

		protected override void OnPreRender(EventArgs e)
		{
            base.OnPreRender(e);
            // The script resource is registered on every pre-render, while the filter hookup runs
            // only when at least one column index is set.
            MITEBEX_UtilsWebControlsClientScript.RegisterControlClientScript(this, "FenbeLix.FenreTix.Resources.JS");
            if (_filteredColumnIndexes.Count > 0)
            {
                var nAtt = MITEBEX_Utils.GetCSV(_filteredColumnIndexes.ToArray());
                // For ClientID "grid1" and indexes 1 and 3, the emitted call is
                // gridView_attachFilter('grid1',1,'1,3');.
                MITEBEX_UtilsWebControlsClientScript.RegisterControlUniqueStartupClientScript(this, typeof(MITEBEX_GridView), "gridView_attachFilter", "gridView_attachFilter('" + ClientID + @"',1,'" + nAtt + "');");
            }
		}

        protected override object SaveViewState()
        {
            object[] obj = 
            { 
                base.SaveViewState(), 
                FilteredColumnIndexes
            };
            return obj;
        }

        protected override void LoadViewState(object savedState)
        {
            object[] o = (object[]) savedState;

            int i = 0;

            base.LoadViewState(o[i++]);
            // Restored through the property setter, so the saved text is parsed back into the
            // index list.
            FilteredColumnIndexes = (string) o[i++];
        }
	}
}
