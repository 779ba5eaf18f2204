/*
 * Holds an ordered list of title/body paragraphs on top of an XML serializable list base, and adds
 * builders, text output and bulk operations to it. Most bulk methods loop over the items and
 * delegate to each paragraph, summing the counts the paragraphs return. The foreach loops that
 * name MITEBEX_TextParagraph cast each item, so any other MITEBEX_ITextParagraph implementation in the
 * list makes them throw InvalidCastException. The overrides tell the base class that new items
 * start empty and that duplicate and null items are not allowed.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Xml;

using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Translations;
using FenreTix.Classes.Utils;
using System.Globalization;

namespace FenreTix.Classes.Text
{
    /// <summary>
    /// Class that manages a list of TextParagraph Objects
    /// </summary>
    public sealed class MITEBEX_TextParagraphList :MITEBEX_XmlSerializableDeserializableList<MITEBEX_ITextParagraph>,  MITEBEX_ITextParagraphList
    {
        #region CONSTRUCTORS
        
        /// <summary>
        /// Constructor.
        /// </summary>
        public MITEBEX_TextParagraphList()
        {
        }
        
        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="item">Default item for this list.</param>
        public MITEBEX_TextParagraphList(MITEBEX_ITextParagraph item) : base(item)
        {
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="array">An array of default items for this list.</param>
        public MITEBEX_TextParagraphList(MITEBEX_ITextParagraph[] array) : base(array)
        {
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="list">A list of default items for this list.</param>
        public MITEBEX_TextParagraphList(List<MITEBEX_ITextParagraph> list) : base(list)
        {
        }

        /// <summary>
        /// Constructor.
        /// </summary>
        /// <param name="srcList">The source list</param>
        public MITEBEX_TextParagraphList(MITEBEX_XmlWeakTypedSerializableDeserializableList<MITEBEX_ITextParagraph> srcList)
            : base(srcList)
        { }

        #endregion CONSTRUCTORS

        #region BUILDER

        /// <summary>
        /// Adds a title-only paragraph whose body is String.Empty rather than null.
        /// </summary>
        public void AddParagraphTitle(string title)
        {
            MITEBEX_TextParagraph paragraph = new MITEBEX_TextParagraph( title, String.Empty);
            this.Add(paragraph);
        }

        /// <summary>
        /// Adds a body-only paragraph whose title is String.Empty.
        /// </summary>
        public void AddParagraphBody(string body)
        {
            MITEBEX_TextParagraph paragraph = new MITEBEX_TextParagraph(String.Empty, body);
            this.Add(paragraph);
        }

        /// <summary>
        /// Adds one paragraph that carries both parts, through the same inherited Add the other
        /// builders use.
        /// </summary>
        public void Add(string title, string body)
        {
            MITEBEX_TextParagraph paragraph = new MITEBEX_TextParagraph(title, body);
            this.Add(paragraph);
        }

        #endregion BUILDER

        #region XML

        /// <summary>
        /// Gets the Inner Element Tag Name. 
        /// </summary>
        /// <returns>A string representing the Inner Element Tag Name.</returns>
        public override string GetInnerElementTagName()
        {
            return "textParagraph";
        }

        /// <summary>
        /// Converts the object content to string representation
        /// </summary>
        /// <returns>A string representing the object.</returns>
        public override string ToString()
        {
            // Uses the platform newline both between paragraphs and as the line break passed into
            // each paragraph.
            return ToString(Environment.NewLine);
        }

        /// <summary>
        /// The separator goes only between paragraphs, never before the first or after the last, so
        /// an empty list gives an empty string. For example, two paragraphs rendering A and B with
        /// lineBreak &lt;br/&gt; give A&lt;br/&gt;B.
        /// </summary>
        public string ToString(string lineBreak)
        {
            StringBuilder b = new StringBuilder();
            for (int i = 0; i < this.Count; i++)
            {
                MITEBEX_ITextParagraph p = this[i];
                if (i > 0) b.Append(lineBreak);
                // Each item must implement MITEBEX_IHasToString<string> or this cast throws
                // InvalidCastException. The same lineBreak is handed down to the paragraph's own
                // ToString.
                b.Append(((MITEBEX_IHasToString<string>)p).ToString(lineBreak));
            }
            return b.ToString();
        }
        #endregion XML

        #region STRING MANIPULATION

        /// <summary>
        /// Removes a given unwanted string from the whole set of text paragraph objects
        /// </summary>
        /// <param name="txt">The unwanted string</param>
        /// <returns>The number of times the string was found and removed from the set</returns>
        public int RemoveString(string txt)
        {
            // A null or empty search string returns 0 at once, so no paragraph is visited.
            if (String.IsNullOrEmpty(txt)) return 0;

            int nTimes = 0;
            foreach (MITEBEX_TextParagraph par in this)
            {
                // The result is the sum of the removal counts that each paragraph reports.
                nTimes += par.RemoveString(txt);
            }
            return nTimes;
        }

        /// <summary>
        /// Removes a given placeholder from the whole set of text paragraph objects
        /// </summary>
        /// <param name="placeHolderKey">The placeholder to be removed from this object</param>
        /// <returns>The number of times the placeHolderKey string was found and removed from this object</returns>
        public int RemovePlaceHolder(string placeHolderKey)
        {
            // Same short-cut as RemoveString: a null or empty key returns 0 without touching any
            // paragraph.
            if (String.IsNullOrEmpty(placeHolderKey)) return 0;

            int nTimes = 0;
            foreach (MITEBEX_TextParagraph par in this)
            {
                nTimes += par.RemovePlaceHolder(placeHolderKey);
            }
            return nTimes;
        }

        #endregion STRING MANIPULATION

        #region ABSTRACT BASE CLASS IMPLEMENTATION
        /// <summary>
        /// Gets an empty Item Instance (to be overridden by deriving classes)
        /// </summary>
        /// <returns>An new empty instance of the item object</returns>
        protected override MITEBEX_ITextParagraph GetNewItemInstance(XmlNode n)
        {
            // The XML node is ignored, so every item created from XML starts as an empty
            // MITEBEX_TextParagraph.
            return new MITEBEX_TextParagraph();
        }

        /// <summary>
        /// Returning false declares to the base list that duplicate paragraphs are not permitted.
        /// </summary>
        public override bool AllowDuplicatedItems()
        {
            return false;
        }

        /// <summary>
        /// Returning false declares to the base list that null entries are not permitted.
        /// </summary>
        public override Boolean AllowNullItems()
        {
            return false;
        }

        public override bool CheckItemsValidityByReflectionInspection()
        {
            return false;
        }

        #endregion ABSTRACT BASE CLASS IMPLEMENTATION

        #region TEXT CONTENT INFO

        /// <summary>
        /// Obtains the total text content length of the whole collection
        /// The text content length is related to the text length indipendently from its composition
        /// (entity or style tags are not considered as content)
        /// </summary>
        /// <returns>The total text content length in chars</returns>
        public int GetTextContentLength()
        {
            // Adds up each paragraph's TextContentLength, so an empty list gives 0.
            int tcSize = 0;
            foreach (MITEBEX_TextParagraph par in this)
            {
                tcSize += par.TextContentLength;
            }
            return tcSize;
        }

        /// <summary>
        /// The total text content length in chars
        /// </summary>
        public int TextContentLength
        {
            // The value is recomputed on every read by walking the whole list, and nothing is
            // cached.
            get { return GetTextContentLength(); }
        }
        #endregion TEXT CONTENT INFO

        #region SUBSTITUTION RULES
        public void ApplySubstitutionRules(MITEBEX_ISubstitutionRulesList rules)
        {
            // Each item must implement MITEBEX_IApplySubstitutionRules or the cast throws. The same
            // rules object is applied to the paragraphs in list order.
            foreach (MITEBEX_ITextParagraph par in this)
            {
                ((MITEBEX_IApplySubstitutionRules)par).ApplySubstitutionRules(rules);
            }
        }
        #endregion SUBSTITUTION RULES

        #region TRANSLATION - implemented for MITEBEX_ITranslatable Interface

        public void TranslateTo(
            System.Globalization.CultureInfo sourceCultureInfo,
            System.Globalization.CultureInfo destinationCultureInfo,
            string contentType,
            MITEBEX_ITranslatorService translationService)
        {
            // Translates paragraph by paragraph with the same cultures, content type and service,
            // and each item must implement MITEBEX_ITranslatableFromCulture. If one paragraph throws,
            // the earlier paragraphs stay translated and the later ones are left untouched.
            foreach (MITEBEX_ITextParagraph par in this)
            {
                ((MITEBEX_ITranslatableFromCulture)par).TranslateTo(
                    sourceCultureInfo,
                    destinationCultureInfo,
                    contentType,
                    translationService);
            }
        }
        #endregion TRANSLATION - implemented for MITEBEX_ITranslatable Interface

        #region HELPER METHODS
        /// <summary>
        /// A null array gives null rather than an empty list, while an empty array gives an empty
        /// list. Each element is loaded into a fresh paragraph through FromXmlNode, in array order.
        /// </summary>
        public static MITEBEX_TextParagraphList GetParagraphsList(XmlElement[] description)
        {
            MITEBEX_TextParagraphList parList = null;
            if (description != null)
            {
                parList = new MITEBEX_TextParagraphList();
                for (int i = 0; i < description.Length; i++)
                {
                    MITEBEX_TextParagraph p = new MITEBEX_TextParagraph();
                    p.FromXmlNode(description[i]);
                    parList.Add(p);
                }
            }
            return parList;
        }
        #endregion

    }
}
