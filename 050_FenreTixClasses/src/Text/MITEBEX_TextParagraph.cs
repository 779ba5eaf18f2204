/*
 * A paragraph with a string title and body, plus an extended property bag that is written to and
 * read from XML along with the base fields. It can remove a substring from title and body and
 * report how many occurrences it removed. Substitution rules are applied to title, body and
 * properties, while translation through a translation service covers title and body only. Default
 * title and body are empty strings.
 */
using System;
using System.ComponentModel;
using System.Globalization;
using System.Runtime.Serialization;
using System.Xml;
using log4net;
using FenreTix.Classes.MetaData;
using FenreTix.Classes.Security;
using FenreTix.Classes.Translations;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;


namespace FenreTix.Classes.Text
{
    [Serializable]
    [Browsable(true)]
    [Description("A text paragraph with a title and a content")]
    public class MITEBEX_TextParagraph : MITEBEX_GenericTextParagraph<string, string>,
		MITEBEX_ITextParagraph, 
		MITEBEX_IHasExtendedProperties,
		MITEBEX_IApplySubstitutionRules,
		MITEBEX_ITranslatableFromCulture
    {
		private static readonly ILog _log = LogManager.GetLogger(typeof(MITEBEX_TextParagraph));
		private const string _extendedPropertiesTagName = "extendedProperties";
		/// <summary>
		/// The bag is created with each instance; FromXmlNode replaces it with the one read from
		/// XML.
		/// </summary>
		private MITEBEX_XmlSerializablePropertyBag _extendedProperties = new MITEBEX_XmlSerializablePropertyBag();
        public MITEBEX_TextParagraph()
        {}
        public MITEBEX_TextParagraph(MITEBEX_ITextParagraph<string, string> tp) : base(tp) { }
        public MITEBEX_TextParagraph(string tl) : base(tl) { }
        public MITEBEX_TextParagraph(string tl, string tx) : base(tl, tx) { }
		/// <summary>
		/// The field initializer also runs for this serialization constructor, so the bag starts
		/// empty here and nothing in this constructor refills it.
		/// </summary>
		protected MITEBEX_TextParagraph(SerializationInfo info, StreamingContext context) : base(info, context) { }

		//=====================================================================================
		///<summary>Gets the reference to the extended properties </summary>
		//=====================================================================================
		public MITEBEX_IXmlSerializablePropertyBag ExtendedProperties
		//=====================================================================================
		{
			// Returns the live bag, so changes a caller makes to it change this paragraph.
			get { return _extendedProperties;}
		}

        //==============================================================================
        public override int RemoveString(string txt)
        //==============================================================================
        {
            // A null or empty string removes nothing and returns 0.
            if (string.IsNullOrEmpty(txt))
                return 0;

            int count = 0;
            // Occurrences are counted before Replace removes them, because afterwards none are
            // left to count.
            count += MITEBEX_Utils.NumberOfOccurrences(_title, txt, true);
            count += MITEBEX_Utils.NumberOfOccurrences(_body, txt, true);

            // String.Replace is a case-sensitive ordinal match, so only exact occurrences are
            // removed.
            _title = _title.Replace(txt, string.Empty);
            _body = _body.Replace(txt, string.Empty);

            return count;
        }
        //==============================================================================
        protected override string GetDefaultTitle()
        //==============================================================================
        {
            return string.Empty;
        }

        //==============================================================================
        protected override string GetDefaultBody()
        //==============================================================================
        {
            return string.Empty;
        }

		//=====================================================================================
		public override void SerializeIntoXmlNode(XmlNode parentNode)
		//=====================================================================================
		{
			base.SerializeIntoXmlNode(parentNode);
			SerializationProcessor.SerializeIntoXmlNode(parentNode, _extendedProperties, _extendedPropertiesTagName);
		}

		//=====================================================================================
		public override void FromXmlNode(XmlNode nodo)
		//=====================================================================================
		{
			base.FromXmlNode(nodo);
			// The current bag is passed in and the result replaces the field.
			_extendedProperties = SerializationProcessor.FromParentXmlNode(nodo, _extendedProperties, _extendedPropertiesTagName, _extendedProperties);
		}

		//==============================================================================
		public void ApplySubstitutionRules(MITEBEX_ISubstitutionRulesList rules)
		//==============================================================================
		{
			// A null rules list throws before anything changes. Otherwise the title, then the
			// body, then the extended properties are rewritten in that order. If the bag does not
			// implement MITEBEX_IApplySubstitutionRules, the cast throws after title and body have
			// already changed.
			if(rules == null)
				throw new MITEBEX_ArgumentNullException(1346, "rules", "Cannot apply substitutions for a null rules list");
			Title = rules.Apply(Title);
			Body = rules.Apply(Body);
			((MITEBEX_IApplySubstitutionRules)ExtendedProperties).ApplySubstitutionRules(rules);
		}
		/// <summary>
		/// Title and body are translated by two separate calls with the same cultures and content
		/// type; the extended properties are left as they are.
		/// </summary>
		public void TranslateTo(CultureInfo sourceCultureInfo, CultureInfo destinationCultureInfo, string contentType, MITEBEX_ITranslatorService translationService)
		{
			Title = translationService.Translate(Title, sourceCultureInfo, destinationCultureInfo, contentType);
			Body = translationService.Translate(Body, sourceCultureInfo, destinationCultureInfo, contentType);
		}
	}
}
