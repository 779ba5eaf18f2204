/*
 * Represents a message template: a text paragraph with a string title and a string body, plus its
 * own key. The body is used as the lookup code for an XSL stylesheet kept in an injected data
 * source. GetStyleSheet loads the XSL node stored under the body and compiles it. SetStyleSheet
 * parses XSL text and saves it under the same body code. The list class builds every new item with
 * the list's own data source, disallows null and duplicated items, and finds templates by key.
 * Both types refuse to be built without a data source.
 */
using System;
using System.ComponentModel;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.DataSource;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Security;
using FenreTix.Classes.Text;
using FenreTix.Classes.Utils;
using System.Xml.Xsl;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.Messaging
{
    [Browsable(true)]
    [Description("Message template constituted by a title, an identification key and a stylesheet identification key")]
    public sealed class MITEBEX_MessageTemplate : MITEBEX_GenericTextParagraph<String, String> 
    {
        #region Definition

            /// <summary>
            /// The field initializer runs before the base constructor, so _key is already empty
            /// when the base's Reset runs.
            /// </summary>
            private String _key = String.Empty;
            private const string _keyTagName = "key";
            /// <summary>
            /// Data source that holds the stylesheets, keyed by the body text; set only through
            /// SetMessageTemplateStylesDataSource, which rejects null.
            /// </summary>
            private MITEBEX_IDAL _messageTemplateStylesSource; 
        #endregion

        #region Construction

            /// <summary>
            /// Uses the parameterless base constructor, whose Reset sets title and body to the
            /// empty strings returned by GetDefaultTitle and GetDefaultBody.
            /// </summary>
            public MITEBEX_MessageTemplate(MITEBEX_IDAL messageTemplateStylesSource)
            {
                SetMessageTemplateStylesDataSource(messageTemplateStylesSource);
            }

            /// <summary>
            /// The constructors store k as given, while the Key setter first passes the value
            /// through MITEBEX_Utils.SafeCastToString.
            /// </summary>
            public MITEBEX_MessageTemplate (string k, MITEBEX_IDAL messageTemplateStylesSource) : base()
            {
                _key = k;
                SetMessageTemplateStylesDataSource(messageTemplateStylesSource);
            }

            public MITEBEX_MessageTemplate(string k, string tl, MITEBEX_IDAL messageTemplateStylesSource) : base(tl)
            {
                _key = k;
                SetMessageTemplateStylesDataSource(messageTemplateStylesSource);
            }

            public MITEBEX_MessageTemplate(string k, string tl, string tx, MITEBEX_IDAL messageTemplateStylesSource)
                : base(tl, tx)
            {
                _key = k;
                SetMessageTemplateStylesDataSource(messageTemplateStylesSource);
            }

        #endregion

        #region Inherited from MITEBEX_IXmlSerializable
        /// <summary>
        /// The base writes the title and body elements first, then the key is added as a "key"
        /// child of the same parent node.
        /// </summary>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _key, _keyTagName);
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null) throw new MITEBEX_ArgumentNullException(754L, "nodo", "Unable to deserialize because the given xml node is null");
            // The base call resets and reads title and body; its Reset does not touch _key, so
            // whatever _key holds before this call is what is handed to FromParentXmlNode along
            // with the tag name.
            base.FromXmlNode(nodo);

            try
            {
                _key = SerializationProcessor.FromParentXmlNode<string>(nodo, _key, _keyTagName);
            }catch(Exception ex)
            {
                // Only failures while reading the key are wrapped here; exceptions from the base
                // call pass through unchanged.
                throw new MITEBEX_DeserializationException(1133, "Unable to deserialize the message template", ex);
            }
        }

        public override string XmlNodeTagName
        {
            get { return "messageTemplate"; }
        }

        #endregion

        #region Inherited from MITEBEX_IToString
        public override String ToString()
        {
            return GetType().Name + " (Key=" + _key + "; Title=" + _title + "; Body=" + _body + ")";
        }
        #endregion

        [Browsable(true)]
        [Description("The key that uniquely identifies the template")]
        public string Key
        {
            get { return _key; }
            set { _key = MITEBEX_Utils.SafeCastToString(value); }
        }


        /// <summary>
        /// Only the title is searched and rewritten; the body, which serves as the stylesheet
        /// lookup code, is left as it is. The count returned is what
        /// MITEBEX_Utils.NumberOfOccurrences reports for the title. For example, with txt "~name~",
        /// the title "Hi ~name~!" becomes "Hi !".
        /// </summary>
        public override int RemoveString(string txt)
        {
            if (String.IsNullOrEmpty(txt)) return 0;

            int res = 0;
            res += MITEBEX_Utils.NumberOfOccurrences(_title, txt, true); 
            _title = _title.Replace(txt, String.Empty);  
            
            return res;
        }

        /// <summary>
        /// Gets the style sheet associated with this message template
        /// </summary>
        /// <param name="identity">The identity profile to identify and authorize the data source usage</param>
        /// <returns>The <see cref="XslCompiledTransform"/> that is used to transform the message into a document</returns>
        public XslCompiledTransform GetStyleSheet(MITEBEX_IIdentityProfile identity)
        {
            // With no readable body there is no code to look up, so the caller gets null instead
            // of a transform.
            if (!MITEBEX_Utils.HasReadableContent(Body)) return null;
            
            XmlNode stylesSheetNode = _messageTemplateStylesSource.LoadData(new MITEBEX_StringCode(Body), identity);
            MITEBEX_CompositeXslCompiledTransform res = new MITEBEX_CompositeXslCompiledTransform();
            // The same identity is used both to load the stylesheet node and to initialize the
            // composite transform built from it.
            res.Initialize(stylesSheetNode, identity);
            return res.CompiledTransform;
        }

        /// <summary>
        /// Set the XSL content that will be used to transform the message content when an associated document is required
        /// </summary>
        /// <param name="xslContent"></param>
        /// <param name="identity"></param>
        public void SetStyleSheet(String xslContent, MITEBEX_IIdentityProfile identity)
        {
            XmlNode xslNode = MITEBEX_UtilsXml.GetDOMFromString(xslContent);
            // The stylesheet is stored under the current Body, so Body must hold the intended code
            // before this call; a later change to Body makes GetStyleSheet look under a different
            // code.
            _messageTemplateStylesSource.SaveData(xslNode, new MITEBEX_StringCode(Body), DataSource.MITEBEX_DataSourceSaveMode.SafeAdd, identity);
        }

        /// <summary>
        /// Shared by all four constructors, so every instance ends up with a data source.
        /// </summary>
        private void SetMessageTemplateStylesDataSource(MITEBEX_IDAL messageTemplateStylesSource)
        {
            if (messageTemplateStylesSource == null) 
                throw new MITEBEX_ArgumentNullException(755L, "messageTemplateStylesSource", "Cannot create a message template without a valid Message Template Styles Data Source");
            _messageTemplateStylesSource  = messageTemplateStylesSource;
        }

        #region Overridings
        protected override string GetDefaultTitle()
        {
            return String.Empty;
        }

        protected override string GetDefaultBody()
        {
            return String.Empty;
        }

        #endregion
    }

   
    /// <summary>
    /// Typed list of message templates that carries the data source every new item needs.
    /// </summary>
    public sealed class MITEBEX_MessageTemplatesList : MITEBEX_XmlSerializableDeserializableList<MITEBEX_MessageTemplate>
    {
        #region Definition
            private MITEBEX_IDAL _messageTemplateStylesSource;
        #endregion  

        #region initialization

            public MITEBEX_MessageTemplatesList(MITEBEX_IDAL messageTemplateStylesSource)
            {
                SetMessageTemplateStylesDataSource(messageTemplateStylesSource);
            }
    #endregion


        #region acceso

            public override String ToString()
            {
                return String.Format("Email templates list: {0} elements contained", Count);
            }

        #endregion

        #region Implementing MITEBEX_List_xml

            public override string GetInnerElementTagName()
            {
                return "messageTemplate";
            }
        #endregion
              

           /// <summary>
           /// Linear scan that returns the first template whose key equals templateKey under
           /// ordinal, case-sensitive string comparison; null or empty keys, and keys with no
           /// match, both give null.
           /// </summary>
           public MITEBEX_MessageTemplate GetByTemplateKey(string templateKey)
            {
                if (String.IsNullOrEmpty(templateKey)) return null;
                foreach (MITEBEX_MessageTemplate template in this)
                {
                    if (template.Key == templateKey) return template;
                }

                return null;
            }

        #region Overridings

            public override bool AllowDuplicatedItems() { return false; }

            public override bool AllowNullItems() { return false; }

            public override bool CheckItemsValidityByReflectionInspection() { return false; }

            /// <summary>
            /// The node n is ignored; each new item starts as an empty template sharing this list's
            /// data source.
            /// </summary>
            protected override MITEBEX_MessageTemplate GetNewItemInstance(XmlNode n)
            {
                return new MITEBEX_MessageTemplate(_messageTemplateStylesSource);
            }

        #endregion

            /// <summary>
            /// Called only from the constructor, so the list can never hand a null source to the
            /// templates it creates.
            /// </summary>
            private void SetMessageTemplateStylesDataSource(MITEBEX_IDAL messageTemplateStylesSource)
            {
                if (messageTemplateStylesSource == null)
                    throw new MITEBEX_ArgumentNullException(761L, "messageTemplateStylesSource", "Cannot create a message template without a valid Message Template Styles Data Source");
                _messageTemplateStylesSource = messageTemplateStylesSource;
            }
    }

}
