using FenreTix.Classes.Reflection;
using System;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace FenreTix.Classes.Controls
{
    /// <summary>
    /// Generic dropdownlist control that automatically
    /// populates itself based upon the values
    /// contained in an enumeration.
    /// </summary>
    [ValidationProperty("SelectedItem")]
    [ToolboxData("<{0}:MITEBEX_EnumDropDownList runat=server></{0}:MITEBEX_EnumDropDownList>")]
    [SupportsEventValidation]
    public class MITEBEX_EnumDropDownList<T> : MITEBEX_DropDownList where T : struct
    {
        /// <summary>
        /// Indicates whether or not to show a blank
        /// option for the "All" value.
        /// </summary>
        private bool _showAllOption;
        /// <summary>
        /// Gets or sets whether to show a blank
        /// option for the "All" value.
        /// </summary>
        public bool ShowAllOption
        {
            get
            {
                return _showAllOption;
            }
            set
            {
                _showAllOption = value;
            }
        }
        /// <summary>
        /// Returns the Value contained in the SelectedItem
        /// property based upon the generic enum type
        /// specified if the SelectedValue is not empty.
        /// Otherwise returns null.
        /// </summary>
        public T? SelectedValue
        {
            get
            {
                if (string.IsNullOrEmpty(SelectedItem.Value))
                {
                    return null;
                }
                return (T)System.Enum.Parse(typeof(T), this.SelectedItem.Value);
            }
        }
        /// <summary>
        /// Checks to see if the type is truly of type System.Enum
        /// and then invokes the binding method for populating
        /// the items collection for this dropdown list.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);

            //make sure type is enum
            if (typeof(T).BaseType != typeof(Enum))
                throw new ArgumentException("Type T must inherit from System.Enum.");

            //bind it
            BindData();
        }
        /// <summary>
        /// Binds the data to this custom dropdown list by
        /// reflecting over the type of T to determine the
        /// items collection and then builds the collection
        /// for use by this DropDownList base class.
        /// </summary>
        protected void BindData()
        {
            base.DataSource = MITEBEX_UtilsReflection.GetEnumDataSource<T>();
            //must handle key/value pairs
            base.DataTextField = "Key";
            base.DataValueField = "Value";

            base.DataBind();

            //optionally add blank for "All" values
            if (ShowAllOption)
            {
                ListItem allItem = new ListItem();
                allItem.Text = "All";
                allItem.Value = "";
                base.Items.Insert(0, allItem);
            }
        }
    }
}
