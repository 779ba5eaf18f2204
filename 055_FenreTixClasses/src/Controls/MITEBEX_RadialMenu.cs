/*
 * Renders an ASP.NET Menu as a client-side radial menu. Render writes an empty canvas div with the
 * fixed id RadialMenuCanvas, then a hidden XML copy of the menu tree. OnPreRender registers script
 * that sets the visual parameters in a per-type JavaScript environment and then starts the client
 * code. The hidden tree carries the control's ClientID as its id, and the startup script passes
 * that same ClientID to m.init, so the markup and the script depend on each other. The tuning
 * fields are exposed as properties and survive postbacks through the ordered array built by
 * SaveViewState and read back by LoadViewState.
 */
using System;
using System.ComponentModel;
using System.Web.UI;
using System.Web.UI.WebControls;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Xml;

namespace FenreTix.Classes.Controls
{
    [ToolboxData("<{0}:MITEBEX_RadialMenu runat=server></{0}:MITEBEX_RadialMenu>")]
    [SupportsEventValidation]
    public class MITEBEX_RadialMenu : Menu
    {
        /// <summary>
        /// Default inline style of the canvas div. The literal in CanvasCssStyle's DefaultValue
        /// attribute repeats it and must stay identical so the designer treats the initial value as
        /// the default.
        /// </summary>
        private string _canvasCssStyle = 
@"position:absolute;left: 0%;top: 0%;width: 100%;height: 100%;background: #222;overflow: hidden;";

        /// <summary>
        /// Style string handed to m.init as its second argument inside single quotes, so it must
        /// not contain a single quote. It has no property and is not in view state, so it keeps
        /// this initial value.
        /// </summary>
        private string _spanCssStyle = 
@"position: absolute;color: #FFF;font-family: arial, helvetica, verdana, sans-serif;white-space: nowrap;font-size: 0.8em;";

        /// <summary>
        /// Numeric tuning values are sent to the client unquoted by OnPreRender. Changing a default
        /// here also means changing the matching DefaultValue attribute on the property.
        /// </summary>
        private float _friction = 2;
        private float _defaultLength = 200;
        private float _reductionRatio = 1.33f;
        /// <summary>
        /// Colour strings are sent to the client wrapped in single quotes, so a value such as #fff
        /// arrives as the JavaScript string literal '#fff'.
        /// </summary>
        private string _collapsedNodeColor = "#fff";
        private string _defaultNodeColor = "#f00";
        private string _expandedNodeColor = "#666";
        private string _linesColor = "#ccc";
        private string _strokeColor = "#000";
        private string _strokeOverColor = "#f00";
        private string _textColor = "#666";
        private string _textSelectedColor = "#fff";
        /// <summary>
        /// DotSize and RotationSpeed are emitted from these fields directly rather than through
        /// their properties, which return the same values.
        /// </summary>
        private float _dotSize = 20;
        private float _rotationSpeed = 0.002f;

        [Category("Behaviour")]
        [DefaultValue(2f)]
        public float Friction
        {
            get { return _friction; }
            set { _friction = value; }
        }

        [DefaultValue(200f)]
        [Category("Behaviour")]
        public float DefaultLength
        {
            get { return _defaultLength; }
            set { _defaultLength = value; }
        }

        [Category("Behaviour"), DefaultValue(1.33f)]
        public float ReductionRatio
        {
            get { return _reductionRatio; }
            set { _reductionRatio = value; }
        }

        [Category("Behaviour"), DefaultValue("#fff")]
        public string CollapsedNodeColor
        {
            get { return _collapsedNodeColor; }
            set { _collapsedNodeColor = value; }
        }

        [DefaultValue("#666")]
        [Category("Behaviour")]
        public string TextColor
        {
            get { return _textColor; }
            set { _textColor = value; }
        }

        [DefaultValue("#f00")]
        [Category("Behaviour")]
        public string StrokeOverColor
        {
            get { return _strokeOverColor; }
            set { _strokeOverColor = value; }
        }

        [DefaultValue("#000")]
        [Category("Behaviour")]
        public string StrokeColor
        {
            get { return _strokeColor; }
            set { _strokeColor = value; }
        }

        [DefaultValue("#ccc")]
        [Category("Behaviour")]
        public string LinesColor
        {
            get { return _linesColor; }
            set { _linesColor = value; }
        }

        [DefaultValue("#666")]
        [Category("Behaviour")]
        public string ExpandedNodeColor
        {
            get { return _expandedNodeColor; }
            set { _expandedNodeColor = value; }
        }

        [DefaultValue("#fff")]
        [Category("Behaviour")]
        public string TextSelectedColor
        {
            get { return _textSelectedColor; }
            set { _textSelectedColor = value; }
        }

        [Category("Behaviour"), DefaultValue("#f00")]
        public string DefaultNodeColor
        {
            get { return _defaultNodeColor; }
            set { _defaultNodeColor = value; }
        }

        [DefaultValue(20f)]
        [Category("Behaviour")]
        public float DotSize
        {
            get { return _dotSize; }
            set { _dotSize = value; }
        }

        [Category("Behaviour")]
        [DefaultValue(0.002f)]
        public float RotationSpeed
        {
            get { return _rotationSpeed; }
            set { _rotationSpeed = value; }
        }

        [Category("Layout")]
        [DefaultValue("position:absolute;left: 0%;top: 0%;width: 100%;height: 100%;background: #222;overflow: hidden;")]
        public string CanvasCssStyle
        {
            get
            {
                return _canvasCssStyle;
            }
            set
            {
                _canvasCssStyle = value;
            }
        }
        
        #region Overrides

        /// <summary>
        /// Packs the base state and every tuning field into a 15-element array. The position of
        /// each entry is the contract with LoadViewState, so adding or reordering a field means
        /// changing both methods in the same order.
        /// </summary>
        protected override object SaveViewState()
        {
            object[] state = 
            {
                base.SaveViewState(),
                _canvasCssStyle,
                _friction,
                _defaultLength,
                _reductionRatio,
                _collapsedNodeColor,
                _defaultNodeColor,
                _expandedNodeColor,
                _linesColor,
                _strokeColor,
                _strokeOverColor,
                _textColor,
                _textSelectedColor,
                _rotationSpeed,
                _dotSize
            };
            return state;
        }

        /// <summary>
        /// Expects exactly the array from SaveViewState, with index walking from 0 to 14 in the
        /// same order. The casts unbox floats and strings, so a mismatched order fails with an
        /// InvalidCastException at the first misplaced entry.
        /// </summary>
        protected override void LoadViewState(object savedState)
        {
            object[] state = (object[])savedState;
            int index = 0;
            // Entry 0 is the inherited Menu state and is handed back to the base class unchanged.
            base.LoadViewState(state[index++]);
            _canvasCssStyle = (string)state[index++];
            _friction = (float)state[index++];
            _defaultLength = (float)state[index++];
            _reductionRatio = (float)state[index++];
            _collapsedNodeColor = (string)state[index++];
            _defaultNodeColor = (string)state[index++];
            _expandedNodeColor = (string)state[index++];
            _linesColor = (string)state[index++];
            _strokeColor = (string)state[index++];
            _strokeOverColor = (string)state[index++];
            _textColor = (string)state[index++];
            _textSelectedColor = (string)state[index++];
            _rotationSpeed = (float)state[index++];
            _dotSize = (float)state[index++];
        }
       
        #region RenderContents

        /// <summary>
        /// Builds one script block that first ensures the shared and per-type JavaScript
        /// environments exist and then assigns each tuning value by name. It then registers the
        /// resource scripts, and finally a startup script that uses them.
        /// </summary>
        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);

            Type type = typeof(MITEBEX_RadialMenu);

            String jsCodeToEnsureJsEnv = MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnsuringWebBonesJsEnvironment();

            string jsCodeToEnsureControlTypeJsEnvironment = MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnsuringControlTypeJsEnvironment(type);

            MITEBEX_UtilsWebControlsJsEnvironment.GetJsEnvironmentVariableNameForType(type);

            // Registered under the fixed key RadialMenuParams for this type. The environment code
            // comes first because the assignments that follow write into the per-type environment
            // it ensures.
            MITEBEX_UtilsWebControlsClientScript.RegisterClientScriptBlock(
                this.Page,
                typeof(MITEBEX_RadialMenu),
                "RadialMenuParams",
                jsCodeToEnsureJsEnv + Environment.NewLine +
                jsCodeToEnsureControlTypeJsEnvironment + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "friction", Friction) + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "defaultLength", DefaultLength) + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "reductionRatio", ReductionRatio) + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "collapsedNodeColor", "'" + CollapsedNodeColor + "'") + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "defaultNodeColor", "'" + DefaultNodeColor + "'") + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "expandedNodeColor", "'" + ExpandedNodeColor + "'") + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "linesColor", "'" + LinesColor + "'") + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "strokeColor", "'" + StrokeColor + "'") + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "strokeOverColor", "'" + StrokeOverColor + "'") + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "textColor", "'" + TextColor + "'") + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "textSelectedColor", "'" + TextSelectedColor + "'") + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "dotSize", _dotSize) + Environment.NewLine +
                MITEBEX_UtilsWebControlsJsEnvironment.GetJsCodeForEnvironmentInternalVariableValueSet(type, "rotationSpeed", _rotationSpeed) + Environment.NewLine,
                true);

            // Registers the scripts under FenbeLix.FenreTix.Resources.JS for this control. The
            // startup script below calls MITEBEX_RadialMenu_Resize, $createSVGVML and m, which it
            // expects to find defined on the page.
            MITEBEX_UtilsWebControlsClientScript.RegisterControlClientScript(
                this,
                "FenbeLix.FenreTix.Resources.JS",
                false);

            // Startup order matters. The canvas is resized first, then $createSVGVML receives the
            // RadialMenuCanvas div rendered by RenderCanvas. Only when that returns a truthy
            // container does m.init get the ClientID and span style, and m.run start repeating
            // every 16 ms, roughly 60 calls a second.
            MITEBEX_UtilsWebControlsClientScript.RegisterControlUniqueStartupClientScript(
                this,
                typeof(MITEBEX_RadialMenu),
                "radialMenu_Initialize",
                "MITEBEX_RadialMenu_Resize();" +
                "cont = $createSVGVML(document.getElementById('RadialMenuCanvas'), false);" +
                "if (cont){" +
                "m.init('" + ClientID + "','" + _spanCssStyle + "');" +
                "setInterval(\"m.run();\", 16);" +
                "}");
        }

        /// <summary>
        /// Replaces the whole Menu rendering without calling base.Render, so none of the standard
        /// Menu markup is produced. The canvas is written before the hidden item tree.
        /// </summary>
        protected override void Render(HtmlTextWriter writer)
        {
            RenderCanvas(writer);

            RenderItems(writer);
        }

        #endregion
        
        /// <summary>
        /// Builds the menu tree in an XmlDocument under a temporary root element. It writes only
        /// the first element under that root, which is the subtree of the first top-level item;
        /// with no items, nothing is written.
        /// </summary>
        private void RenderItems(HtmlTextWriter writer)
        {
            XmlDocument itemsDoc = new XmlDocument();

            XmlNode rootNode = itemsDoc.CreateElement("root");

            itemsDoc.AppendChild(rootNode);

            foreach (MenuItem item in Items)
            {
                AppendMenuItem(item, rootNode);
            }

            if (itemsDoc.DocumentElement != null &&
                itemsDoc.DocumentElement.FirstChild != null)
            {
                XmlNode itemsNode = itemsDoc.DocumentElement.FirstChild;
                
                // Add the control's client ID to the first item node
                XmlAttribute id = itemsDoc.CreateAttribute(HtmlTextWriterAttribute.Id.ToString());
                // This is the id that the startup script passes to m.init, linking the script to
                // this hidden tree. The attribute name comes from Enum.ToString, so it is written
                // as Id.
                id.Value = ClientID;
                
                itemsNode.Attributes.Append(id);

                XmlAttribute displayStyle = itemsDoc.CreateAttribute(HtmlTextWriterAttribute.Style.ToString());

                // Hidden with display:none so the tree is not shown on the page.
                displayStyle.Value = "display:none";

                itemsNode.Attributes.Append(displayStyle);

                // OuterXml serialises the subtree with XML escaping of text and attribute values.
                // Element names such as Div and A keep the casing that Enum.ToString gives them.
                writer.Write(itemsNode.OuterXml);
            }
        }

        /// <summary>
        /// Writes an empty div with the fixed id RadialMenuCanvas, which the startup script looks
        /// up by that exact string, and styles it from CanvasCssStyle.
        /// </summary>
        private void RenderCanvas(HtmlTextWriter writer)
        {
            writer.AddAttribute(HtmlTextWriterAttribute.Id, "RadialMenuCanvas");

            writer.AddAttribute(HtmlTextWriterAttribute.Style, _canvasCssStyle);

            writer.RenderBeginTag(HtmlTextWriterTag.Div);

            writer.RenderEndTag();
        }

        /// <summary>
        /// Maps one MenuItem and its descendants depth-first. Items with children become Div
        /// elements and items without become A elements. Each is appended to parentNode before its
        /// own children are added under it; for example, Home with children News and Contact yields
        /// Div(Home) holding A(News) and A(Contact).
        /// </summary>
        protected void AppendMenuItem(MenuItem item, XmlNode parentNode)
        {
            XmlNode node = null;

            if (item.ChildItems.Count > 0)
            {
                // Branch item
                node = CreateParentNode(parentNode, item);
            }
            else
            {
                // Leaf item
                node = CreateLeafNode(parentNode, item);
            }

            parentNode.AppendChild(node);

            // Recurse child items
            foreach (MenuItem childItem in item.ChildItems)
            {
                AppendMenuItem(childItem, node);
            }
        }

        /// <summary>
        /// The item text becomes the div's first text node. AppendMenuItem then appends the child
        /// elements after it, so the text precedes the nested items.
        /// </summary>
        private static XmlNode CreateParentNode(XmlNode parentNode, MenuItem item)
        {
            // <div>
            // (child nodes)
            // </div>
            XmlNode div = parentNode.OwnerDocument.CreateElement(HtmlTextWriterTag.Div.ToString());
            div.InnerText = item.Text;
            return div;
        }

        /// <summary>
        /// Builds an A element whose text is the item text passed through
        /// MITEBEX_UtilsXml.EscapeStringForCDATA. The href and target attributes are added only
        /// when NavigateUrl or Target is non-empty, so an item without a URL gives a bare A
        /// element.
        /// </summary>
        private static XmlNode CreateLeafNode(XmlNode parentNode, MenuItem item)
        {
            // <a href="..." target="...">Text</a>
            XmlNode a = parentNode.OwnerDocument.CreateElement(HtmlTextWriterTag.A.ToString());
            a.InnerText = MITEBEX_UtilsXml.EscapeStringForCDATA(item.Text);

            if (!string.IsNullOrEmpty(item.NavigateUrl))
            {
                XmlAttribute href = a.OwnerDocument.CreateAttribute(HtmlTextWriterAttribute.Href.ToString());
                href.Value = item.NavigateUrl;
                a.Attributes.Append(href);
            }
            if (!string.IsNullOrEmpty(item.Target))
            {
                XmlAttribute target = a.OwnerDocument.CreateAttribute(HtmlTextWriterAttribute.Target.ToString());
                target.Value = item.Target;
                a.Attributes.Append(target);
            }
            return a;
        }
        #endregion

    }
}
