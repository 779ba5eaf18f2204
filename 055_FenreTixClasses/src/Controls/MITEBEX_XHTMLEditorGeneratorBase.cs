/*
 * Base for editor controls that keep two string settings, a template page URL and an images
 * folder, and pass them to client script. During pre-render it registers the engine and toolbar
 * script resources, plus a submit call that carries CssClass. Subclasses call
 * RegisterStartupEditorClientScript to emit the setup call. Both settings persist across postbacks
 * in a three-slot view-state array, and save and load must keep the same slot order.
 */
namespace FenreTix.Classes.Controls
{
    using System;
    using System.ComponentModel;
    using System.Web.UI;

    public abstract class MITEBEX_XHTMLEditorGeneratorBase : MITEBEX_JSConnector
    {
        private string _templatePageUrl = string.Empty;
        private string _imagesFolder = string.Empty;

        protected MITEBEX_XHTMLEditorGeneratorBase(){}

        [Browsable(true), Category("Misc"), DefaultValue(""), Localizable(false), Bindable(true)]
        public string TemplatePageUrl
        {
            get { return _templatePageUrl; }
            set { _templatePageUrl = value; }
        }

        [Browsable(true), Category("Misc"), DefaultValue(""), Localizable(false), Bindable(true)]
        public string ImagesFolder
        {
            get { return _imagesFolder; }
            set { _imagesFolder = value; }
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(
                this, typeof(MITEBEX_XHTMLEditorGeneratorBase), "FenbeLix.FenreTix.Resources.JS.MITEBEX_XHTMLEditorsGeneratorEngine.js");

            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(
                this, typeof(MITEBEX_XHTMLEditorGeneratorBase), "FenbeLix.FenreTix.Resources.JS.MITEBEX_XHTMLEditorsGeneratorEngine_BasicToolbars.js");
            // Example: with CssClass "ed", the registered text is submitXhtmlEditors('ed');.
            MITEBEX_UtilsWebControlsClientScript.RegisterControlUniqueSubmitClientScript(
                this, typeof(MITEBEX_XHTMLEditorGeneratorBase), "submitXhtmlEditors", "submitXhtmlEditors('" + CssClass + "');");
        }

        /// <summary>
        /// Builds setupXhtmlEditor('url','folder','class'); from the current values. The caller's
        /// type t is passed through as the registration type.
        /// </summary>
        protected void RegisterStartupEditorClientScript(Type t)
        {
            string scriptId = "setupXhtmlEditor";
            MITEBEX_UtilsWebControlsClientScript.RegisterControlUniqueStartupClientScript(
                this, t, scriptId,
                scriptId + "('" + TemplatePageUrl + "','" + ImagesFolder + "','" + CssClass + "');");
        }

        protected override Object SaveViewState()
        {
            Object[] state = new Object[3];
            state[0] = base.SaveViewState();
            state[1] = _templatePageUrl;
            state[2] = _imagesFolder;
            return state;
        }

        protected override void LoadViewState(Object savedState)
        {
            Object[] state = (Object[])savedState;

            int i = 0;
            // Slot 0 holds the base state and is restored first. Slots 1 and 2 follow the order in
            // which SaveViewState wrote them.
            base.LoadViewState(state[i++]);
            _templatePageUrl = (string)state[i++];
            _imagesFolder = (string)state[i++];
        }
    }
}
