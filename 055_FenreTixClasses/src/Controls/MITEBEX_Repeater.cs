/*
 * Adds an EmptyTemplate to the repeater, shown in place of the normal output when data binding
 * produces no items.
 */
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace FenreTix.Classes.Controls
{
    [ToolboxData("<{0}:MITEBEX_Repeater runat=\"server\"></{0}:MITEBEX_Repeater>")]
    [DefaultProperty("Text")]
    public class MITEBEX_Repeater : Repeater
    {
        [Category("Data")]
        [Editor(typeof(System.Web.UI.WebControls.Repeater),
            typeof(System.Drawing.Design.UITypeEditor))]
        [PersistenceMode(PersistenceMode.InnerProperty)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ITemplate EmptyTemplate { get; set; }

        protected override void OnDataBinding(System.EventArgs e)
        {
            base.OnDataBinding(e);

            if (Items != null && Items.Count == 0)
            {
                if (Controls != null)
                {
                    // Clearing first removes the header and footer that base binding has already
                    // created, so only the empty template's content remains; with no EmptyTemplate
                    // the repeater is left with no children.
                    Controls.Clear();
                }

                if (EmptyTemplate != null)
                {
                    EmptyTemplate.InstantiateIn(this);
                }
            }
        }
    }
}
