/*
 * Extends the base editor's pre-render step by registering a startup-sequence script resource and,
 * only while the control is enabled, the per-control setup call.
 */
namespace FenreTix.Classes.Controls
{
    using System;
    using System.Web.UI;

    [ToolboxData("<{0}:MITEBEX_XHTMLEditorGenerator runat=server></{0}:MITEBEX_XHTMLEditorGenerator>")]
    public sealed class MITEBEX_XHTMLEditorGenerator : MITEBEX_XHTMLEditorGeneratorBase
    {
        protected override void OnPreRender(EventArgs e)
        {
            // Runs first, so the base class's engine, toolbar and submit registrations come before
            // this one.
            base.OnPreRender(e);

            MITEBEX_UtilsWebControlsClientScript.RegisterGlobalUniqueClientScriptResource(
                this, typeof(MITEBEX_XHTMLEditorGenerator), "FenbeLix.FenreTix.Resources.JS.MITEBEX_XHTMLEditorsGeneratorEngine_StartupSequence.js");

            if (Enabled)
                RegisterStartupEditorClientScript(typeof(MITEBEX_XHTMLEditorGenerator));
        }
    }
}
