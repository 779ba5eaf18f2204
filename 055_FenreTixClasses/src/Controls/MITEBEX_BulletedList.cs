/*
 * Extends the bulleted list with an optional description label and hint shown above the list, plus
 * a text written when the list has no items. The label is built in CreateChildControls, and every
 * access goes through EnsureChildControls first, so it exists before it is read or written.
 * Rendering wraps the description, the list and the empty text in an outer div only when a
 * description or hint has readable content. View state carries the base state, the empty text and
 * the description in a fixed order.
 */
namespace FenreTix.Classes.Controls
{
    using System.ComponentModel;
    using System.Web.UI;
    using System.Web.UI.WebControls;
    using FenreTix.Classes.Utils;

    public class MITEBEX_BulletedList : BulletedList, GenericInterfaces.MITEBEX_IHasDescription, GenericInterfaces.MITEBEX_IHasDescription<string>, MITEBEX_IHasUIContainer
	{
        /// <summary>
        /// Created by CreateChildControls; reach it only after EnsureChildControls, as
        /// GetDescription and SetDescription do, or it may still be null.
        /// </summary>
        private Label _lazyLabel;
        private string _textOnEmpty = "";
        private string _containerCssClass = string.Empty;
        private string _containerCssStyle = string.Empty;
        private string _descriptionCssClass = string.Empty;
        private string _descriptionCssStyle = string.Empty;
        private string _hint = string.Empty;

	    [DefaultValue(""), Category("Appearance"), Bindable(true), Localizable(false)]
	    public string ContainerCssClass
	    {
	        get { return _containerCssClass; }
	        set { _containerCssClass = MITEBEX_Utils.SafeCastToString(value); }
	    }

	    [DefaultValue(""), Category("Appearance"), Bindable(true), Localizable(false)]
	    public string ContainerCssStyle
	    {
	        get { return _containerCssStyle; }
	        set { _containerCssStyle = MITEBEX_Utils.SafeCastToString(value); }
	    }

	    [DefaultValue(""), Category("Appearance"), Bindable(true), Localizable(false)]
	    public string DescriptionCssClass
	    {
	        get { return _descriptionCssClass; }
	        set { _descriptionCssClass = MITEBEX_Utils.SafeCastToString(value); }
	    }

	    [DefaultValue(""), Category("Appearance"), Bindable(true), Localizable(false)]
	    public string DescriptionCssStyle
	    {
	        get { return _descriptionCssStyle; }
	        set { _descriptionCssStyle = MITEBEX_Utils.SafeCastToString(value); }
	    }

        public string GetDescription()
        {
            EnsureChildControls();
            return _lazyLabel.Text;
        }

        public void SetDescription(string n)
        {
            EnsureChildControls();
            _lazyLabel.Text = MITEBEX_Utils.SafeCastToString(n);
        }

        [Browsable(true), Category("Appearance"), Bindable(true), Localizable(true), DefaultValue("")]
        public string Description
        {
            get { return GetDescription(); }
            set { SetDescription(value); }
        }

        [Browsable(true), Category("Appearance"), Bindable(true), Localizable(true), DefaultValue("")]
        public string TextOnEmpty
        {
            get { return _textOnEmpty; }
            set { _textOnEmpty = value; }
        }
        [Browsable(true), Category("Appearance"), Bindable(true), Localizable(true), DefaultValue("")]
        public string Hint
        {
            get { return _hint; }
            set { _hint = MITEBEX_Utils.SafeCastToString(value); }
        }

	    protected override void CreateChildControls()
        {
            // The label ID is derived from this control's ID, so ID "roles" gives "roles_label".
            _lazyLabel = new Label { ID = ID + "_label" };
            base.CreateChildControls();
        }

        public override void RenderControl(HtmlTextWriter writer)
        {
            EnsureChildControls();

            // Both flags decide whether the wrapper div is emitted, so the opening tag here and
            // the closing tag at the end depend on the same renderContainer value.
            var hasDescription = MITEBEX_Utils.HasReadableContent(_lazyLabel.Text);
            var hasHint = MITEBEX_Utils.HasReadableContent(Hint);
            var renderContainer = (hasDescription || hasHint);

            if (renderContainer)
            {
                // AddAttribute queues attributes for the next RenderBeginTag, so these calls must
                // come right before the div they style.
                if (MITEBEX_Utils.HasReadableContent(_containerCssClass)) writer.AddAttribute(HtmlTextWriterAttribute.Class, _containerCssClass);
                if (MITEBEX_Utils.HasReadableContent(_containerCssStyle)) writer.AddAttribute(HtmlTextWriterAttribute.Style, _containerCssStyle);
                writer.RenderBeginTag(HtmlTextWriterTag.Div);
            }

            if (hasDescription || hasHint)
            {
                if (MITEBEX_Utils.HasReadableContent(_descriptionCssClass)) writer.AddAttribute(HtmlTextWriterAttribute.Class, _descriptionCssClass);
                if (MITEBEX_Utils.HasReadableContent(_descriptionCssStyle)) writer.AddAttribute(HtmlTextWriterAttribute.Style, _descriptionCssStyle);

                writer.RenderBeginTag(HtmlTextWriterTag.Div);

                _lazyLabel.RenderControl(writer);

                // With Description "Roles" and Hint "read only" the inner div holds the label, a
                // space and "(read only)"; with only a hint, no leading space is written.
                if (hasHint)
                {
                    if(hasDescription) writer.Write(" ");
                    writer.Write("(" + Hint + ")");
                }

                writer.RenderEndTag();
            }

            base.RenderControl(writer);
            // The empty text follows the list markup and stays inside the wrapper div when one was
            // opened.
            if (Items.Count == 0) writer.Write(_textOnEmpty);
            
            if (renderContainer) writer.RenderEndTag();
        }

        protected override object SaveViewState()
        {
            // Slot order is base state, empty text, description; LoadViewState reads by the same
            // positions, so both methods must change together. GetDescription calls
            // EnsureChildControls, so saving creates the label if it was not created yet.
            object[] obj = 
            { 
                base.SaveViewState(), 
                _textOnEmpty,
                GetDescription()
            };
            return obj;
        }

        protected override void LoadViewState(object savedState)
        {
            object[] o = (object[]) savedState;

            int i = 0;

            base.LoadViewState(o[i++]);
           
            _textOnEmpty = (string) o[i++];
            SetDescription((string) o[i++]);
        }
    }
}
