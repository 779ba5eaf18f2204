/*
 * Abstract base for a text paragraph that pairs a title with a body, both of reference types.
 * Subclasses supply default values and the RemoveString logic. Every constructor except the
 * serialization one first calls Reset, which fills both parts with those defaults, and only then
 * applies the given values. XML serialization writes title and body as child elements after the
 * base content, and FromXmlNode resets before reading them back. ToString joins the two parts with
 * a line break.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Runtime.Serialization;
using System.Text;
using System.Xml;
using FenreTix.Classes.Codes;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using System.Xml.Serialization;

namespace FenreTix.Classes.Text
{
    [Serializable]
    public abstract class MITEBEX_GenericTextParagraph <TTitle, TBody> : MITEBEX_XmlSerializableDeserializable, MITEBEX_ITextParagraph<TTitle, TBody> where TTitle : class where TBody : class
    {
        protected TBody _body;
        protected TTitle _title;

        private const string _titleTagName = "title";
        private const string _bodyTagName = "body";

        #region Inherited from MITEBEX_ITextParagraph

        [Description("The title of this text paragraph")]
        [Browsable(true)]
        public TTitle Title
        {
            get { return _title; }
            set { _title = value; }
        }

        [Browsable(true)]
        [Description("The content of this text paragraph")]
        public TBody Body
        {
            get { return _body; }
            set { _body = value; }
        }
        #endregion


        #region constructors

        protected MITEBEX_GenericTextParagraph() 
        {
            // Reset calls the abstract GetDefaultTitle and GetDefaultBody while the derived
            // constructor body has not yet run, so overrides must not depend on state that body
            // assigns.
            Reset();
        }

        protected MITEBEX_GenericTextParagraph(MITEBEX_ITextParagraph<TTitle, TBody> tp)
        {
            Reset();
            // Reset runs first, so a null tp still throws from FromInstance rather than leaving
            // the fields unset.
            FromInstance(tp);
        }

        protected MITEBEX_GenericTextParagraph(TTitle tl)
        {
            Reset();
            _title = tl;
        }

        protected MITEBEX_GenericTextParagraph(TTitle tl, TBody tx)
        {
            Reset();
            _title = tl;
            _body = tx;
        }

        /// <summary>
        /// Does not call Reset, so title and body receive no defaults here.
        /// </summary>
        protected MITEBEX_GenericTextParagraph(SerializationInfo info, StreamingContext context) : base(info, context)
        {}

        #endregion

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _title, _titleTagName);
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _body, _bodyTagName);
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null) throw new MITEBEX_ArgumentNullException(633L, "nodo", "Unable to deserialize because the given xml node is null");
            // Resetting first means any element missing from the node leaves the default value in
            // place instead of the previous content.
            Reset();
           _title = SerializationProcessor.FromParentXmlNode<TTitle>(nodo, _title, _titleTagName);
           _body = SerializationProcessor.FromParentXmlNode<TBody>(nodo, _body, _bodyTagName);
        }

        /// <summary>
        /// Counts the characters of both parts' string forms, without any line break; for example,
        /// title "Hi" and body "abc" give 5.
        /// </summary>
        public int GetTextContentLength()
        {
            int res = _title.ToString().Length +
                      _body.ToString().Length;
            
            return res;
        }

        public int TextContentLength
        {
            get { return GetTextContentLength(); }
        }

        public override string XmlNodeTagName
        {
            get { return "textParagraph"; }
        }

        public override string ToString()
        {
            return ToString(Environment.NewLine);
        }

        public string ToString(string lineBreak)
        {
            StringBuilder _sb = new StringBuilder();
            if (_title != null) _sb.Append(_title.ToString());
            // The line break is added only when the body has text: title "Subject" with body ""
            // yields "Subject", with body "Text" yields "Subject", lineBreak, "Text". A null title
            // with a body yields output that starts with the line break.
            if (_body != null && _body.ToString().Length > 0)
            {
                _sb.Append(lineBreak);
                _sb.Append(_body);
            }
            return _sb.ToString();
        }

        /// <summary>
        /// Removes an embedded place holder from this text paragraph
        /// </summary>
        /// <param name="placeHolderKey">The key that identifies it</param>
        /// <returns>The number of modifications made</returns>
        public int RemovePlaceHolder(string placeHolderKey)
        {
            if (String.IsNullOrEmpty(placeHolderKey)) return 0;
            // The key is wrapped in tildes, so "name" becomes "~name~"; the count is whatever the
            // subclass's RemoveString returns.
            string txt2Manage = "~"+ placeHolderKey + "~";

            return RemoveString(txt2Manage);
        }

        public abstract int RemoveString(string txt);

        #region Inherited from MITEBEX_IFromInstance

        public void FromInstance (MITEBEX_ITextParagraph<TTitle, TBody> obj)
        {
            if (obj == null)throw new MITEBEX_ArgumentNullException(634L, "obj", "Cannot initialize from a null text paragraph reference");
            // References are assigned directly, so this paragraph and obj share the same title and
            // body objects.
            _title = obj.Title;
            _body = obj.Body;
        }

        #endregion


        protected abstract TTitle GetDefaultTitle();
        protected abstract TBody GetDefaultBody();

        #region Inherited from MITEBEX_IResettable
       
            /// <summary>
            /// Affects only title and body; fields declared by subclasses keep their values.
            /// </summary>
            public void Reset()
            {
                _title = GetDefaultTitle();
                _body = GetDefaultBody();
            }

        #endregion
    }
}
