/*
 * Records who performed an action and when, in a base descriptor and in creation and last-update
 * variants that differ only in their XML element name. Writing calls the base null check first and
 * then stores the date and the author as child values through the shared SerializationProcessor.
 * Reading takes the same child tags back, passing the current field values as defaults. Three
 * ExpandableObjectConverter classes let a property grid show a descriptor as its ToString text
 * while its properties can still be expanded.
 */
using System;
using System.Linq;
using System.Text;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;
using FenreTix.Classes.Xml;
using log4net;
using FenreTix.Classes.Security;
using System.ComponentModel;
using FenreTix.Classes.Chronos;
using System.Xml;
using TalteLor.Properties;

namespace FenreTix.Classes.Business
{
    internal class MITEBEX_ActionDescriptorConverter : ExpandableObjectConverter
    {
        public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            // Only conversions to string are intercepted here; any other target type is handled by
            // the base expandable converter.
            if (destType == typeof(string))
            {
                if (value is MITEBEX_XmlSerializableDeserializable)
                {
                    MITEBEX_ActionDescriptor ad = (MITEBEX_ActionDescriptor)value;
                    return ad.ToString();
                }
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }

	/// <summary>
	/// Description of MITEBEX_ActionDescriptor.
	/// </summary>
    [TypeConverter(typeof(MITEBEX_ActionDescriptorConverter))]
    [Browsable(true), Description("Action descriptor")]
	public class MITEBEX_ActionDescriptor : MITEBEX_XmlSerializableDeserializable, MITEBEX_IActionDescriptor
	{
        #region Costanti

        /// <summary>
        /// These child tag names are used both when writing and when reading, so changing one stops
        /// existing XML from loading that field.
        /// </summary>
        protected const string _actionDateTagName = "actionDate";

        protected const string _authorCodeStringTagName = "actionAuthorCodeString";

        /// <summary>
        /// Sentinel author string; HasKnownAuthor treats an author equal to it as unknown.
        /// </summary>
        public const string UNKNOWN_AUTHOR = "Unknow author";

        #endregion Costanti
		
		#region campi privati
		
		///<summary>The action date</summary>
        protected DateTime _actionDate;

		///<summary>The author code</summary>
        protected string _authorCodeString;

        #endregion campi privati
		
		#region costruttori

		/// <summary>
		/// Creates an action descriptor instance based on the specified parameters
		/// </summary>
		public MITEBEX_ActionDescriptor() : base()
		{
			// The default date is the local time at construction; the two-argument constructor
			// then overwrites it.
			this._actionDate = DateTime.Now;
		}
        public MITEBEX_ActionDescriptor(DateTime actionDate, string authorCode) : this()
		{
			this._actionDate = actionDate;
            this._authorCodeString = authorCode;
		}
		
		#endregion costruttori
		
 		#region proprieta'
		
		/// <summary>
		/// The action date
		/// </summary>
        [Description("The execution date of this action"), Category("Features"), Browsable(false)]
        public DateTime ActionDate
		{
			get
			{
				return _actionDate;
			}
			set
			{
				_actionDate = value;
			}
		}

        public bool HasKnownAuthor
        {
            // Returns false for a null or blank author and for the sentinel value, and true for
            // any other readable author code.
            get { return MITEBEX_Utils.HasReadableContent(this.AuthorCodeString) && this.AuthorCodeString != this.UnknownAuthorCodeString; }
        }
        [Description("The unknown author code string"), Browsable(false), Category("Features")]
        public string UnknownAuthorCodeString
        {
            get { return UNKNOWN_AUTHOR; }
        }
        /// <summary>
        /// The author that has executed this action
        /// </summary>
        [Description("The author that executed this action"), Category("Features"), Browsable(false)]
        public string AuthorCodeString
        {
			get
			{
				return _authorCodeString;
			}
			set
			{
				_authorCodeString = value;
			}
		}
		
		#endregion proprieta'

		#region MITEBEX_IXmlSerializable
		public override string ToString()
		{
            // Without a readable author, the localized unknown-author text is returned and the
            // date is left out. For example, author "op1" gives "op1 (" followed by the date in
            // the current culture's format and then ")".
            if (MITEBEX_Utils.HasReadableContent(this._authorCodeString) == false)
            {
                return Resources.MITEBEX_ActionDescriptor_UnknownAuthor;
            }
			StringBuilder sb = new StringBuilder();
            sb.Append(this._authorCodeString);
            sb.Append(" (");
			sb.Append(_actionDate);
            sb.Append(")");
			return sb.ToString();
		}
        
		public override void SerializeIntoXmlNode(XmlNode parentNode)
		{
            base.SerializeIntoXmlNode(parentNode);
            // The date is written before the author, each as a bare value under its own tag.
            SerializationProcessor.SerializeIntoXmlNode(parentNode, _actionDate, _actionDateTagName, MITEBEX_TypeSerializationMode.ValueAlone);
            // A null author is replaced with an empty string before it is written, which also
            // changes the field itself.
            if (_authorCodeString == null)
            {
                _authorCodeString = string.Empty;
            }
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, _authorCodeString, _authorCodeStringTagName, MITEBEX_TypeSerializationMode.ValueAlone);
		}
        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null)
            {
                throw new MITEBEX_ArgumentNullException(1026, "nodo", "Unable to deserialize because the given xml node is null");
            }
            // The current value is passed as the default for the date lookup.
            this._actionDate = SerializationProcessor.FromParentXmlNode<DateTime>(nodo, this._actionDate, _actionDateTagName);
            // A null author is normalized to empty so the fallback passed to the string lookup is
            // never null.
            if (this._authorCodeString == null)
            {
                this._authorCodeString = string.Empty;
            }
            this._authorCodeString = SerializationProcessor.FromParentXmlNode<string>(nodo, this._authorCodeString, _authorCodeStringTagName);
        }
        /// <summary>
        /// Element name for the plain descriptor; the two subclasses override it with their own
        /// names.
        /// </summary>
        public override string XmlNodeTagName
        {
            get { return "actionDescriptor"; }
        }
        #endregion MITEBEX_IXmlSerializable
	}
    internal class MITEBEX_CreationDescriptorConverter : ExpandableObjectConverter
    {
        public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(string))
            {
                // Same string conversion as the base converter, applied to creation descriptors.
                if (value is MITEBEX_ActionDescriptor)
                {
                    MITEBEX_ActionDescriptor ad = (MITEBEX_CreationDescriptor)value;
                    if (ad != null)
                    {
                        return ad.ToString();
                    }
                }
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
    /// <summary>
    /// Creation variant: the base constructor sets its date to the current time, and only the XML
    /// tag name changes.
    /// </summary>
    [TypeConverter(typeof(MITEBEX_CreationDescriptorConverter)), Browsable(true), Description("The creation date, author and environment information of an item")]
    public sealed class MITEBEX_CreationDescriptor : MITEBEX_ActionDescriptor, MITEBEX_ICreationDescriptor
    {
        public MITEBEX_CreationDescriptor() : base()
        {
        }
        public override string XmlNodeTagName
        {
            get { return "creationDescriptor"; }
        }
    }
    internal class MITEBEX_LastUpdateDescriptorConverter : ExpandableObjectConverter
    {
        public override object ConvertTo(System.ComponentModel.ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
        {
            if (destType == typeof(string))
            {
                // Same string conversion as the base converter, applied to last-update
                // descriptors.
                if (value is MITEBEX_ActionDescriptor)
                {
                    MITEBEX_ActionDescriptor ad = (MITEBEX_LastUpdateDescriptor)value;
                    if (ad != null)
                    {
                        return ad.ToString();
                    }
                }
            }
            return base.ConvertTo(context, culture, value, destType);
        }
    }
    /// <summary>
    /// Last-update variant: it is built and serialized like the base descriptor, under its own XML
    /// tag name.
    /// </summary>
    [Browsable(true), Description("The last modification date, author and environment information of an item"), TypeConverter(typeof(MITEBEX_LastUpdateDescriptorConverter))]
    public sealed class MITEBEX_LastUpdateDescriptor : MITEBEX_ActionDescriptor, MITEBEX_ILastUpdateDescriptor
    {
        public MITEBEX_LastUpdateDescriptor() : base()
        {
        }
        public override string XmlNodeTagName
        {
            get { return "lastUpdateDescriptor"; }
        }
    }
}
