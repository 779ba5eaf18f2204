using System;
using System.Globalization;
using System.Xml;
using FenreTix.Classes.Chronos;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Xml
{
    /// <summary>
    /// Questa classe gestisce al meglio l'utilizzo delle date durante l'utilizzo delle date all'interno di
    /// xml serializzati, con delle options per gestire la serializzazione, come ad esempio la non-scrittura nei campi
    /// specifici ecc.
    /// </summary>
    internal class MITEBEX_XmlSerializableDeserializableSmartDate : MITEBEX_XmlSerializableDeserializable, MITEBEX_IResettable, MITEBEX_IHasRFC822Date, ICloneable
    {
        /// <summary>
        /// Tag XML dei ticks della data
        /// </summary>
        protected const string _dateTicksXmlNodeTagName = "ticks";

        /// <summary>
        /// Tag XML della data come stringa
        /// </summary>
        protected const string _dateXmlNodeTagName = "date";

        /// <summary>
        /// Tag XML della data in formato RFC822
        /// </summary>
        protected const string _RFC822DateTagName = "dateRFC822";

        /// <summary>
        /// Data interna su cui lavora la classe
        /// </summary>
        protected DateTime _dt = DateTime.MinValue;

        /// <summary>
        /// Se la data e' editabile tramite l'istruzione xml, funziona con i campi
        /// _dateTicksXmlNodeTagName, _dateTicksXmlNodeTagName
        /// </summary>
        private readonly bool _editableByXML = true;

        /// <summary>
        /// Se la data e' editabile tramite Set
        /// </summary>
        private readonly bool _editableBySetMethods = true;

        /// <summary>
        /// Istanziazione con le opzioni di editabilita'
        /// </summary>
        /// <param name="ebx">editabile tramite xml</param>
        /// <param name="ebm">editabile tramite metodi set</param>
        public MITEBEX_XmlSerializableDeserializableSmartDate(bool ebx, bool ebm)
        {
            _editableBySetMethods = ebm;
            _editableByXML = ebx;
        }

        /// <summary>
        /// formine e istanziazione da ticks passato come ticks
        /// </summary>
        /// <param name="ebx">editabile tramite xml</param>
        /// <param name="ebm">editabile tramite metodi set</param>
        /// <param name="ticks">ticks della data</param>
        public MITEBEX_XmlSerializableDeserializableSmartDate(bool ebx, bool ebm, long ticks)
            : this(ebx, ebm)
        {
            Date = new DateTime(ticks);
        }

        /// <summary>
        /// formine e istanziazione da editabile tramite xml
        /// </summary>
        /// <param name="ebx">editabile tramite xml</param>
        /// <param name="ebm">editabile tramite metodi set</param>
        /// <param name="d">data</param>
        public MITEBEX_XmlSerializableDeserializableSmartDate(bool ebx, bool ebm, DateTime d)
            : this(ebx, ebm)
        {
            Date = d;
        }

        /// <summary>
        /// formine e istanziazione da datetime, editabile
        /// </summary>
        /// <param name="d">data</param>
        public MITEBEX_XmlSerializableDeserializableSmartDate(DateTime d)
            : this(true, true)
        {
            Date = d;
        }

        /// <summary>
        /// Serializza i campi atomici di questa classe in un nodo XML
        /// </summary>
        /// <param name="parentNode">Nodo padre dove inserire i campi atomici e/o strutturati dell'oggetto</param>
        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            // serializzo i singoli campi
            SerializationProcessor.SerializeIntoXmlNode(parentNode, Date.Ticks, _dateTicksXmlNodeTagName);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, Date.ToString("g", CultureInfo.InvariantCulture.DateTimeFormat), _dateXmlNodeTagName);
            SerializationProcessor.SerializeIntoXmlNode_String(parentNode, MITEBEX_Utils.GetRFC822Date(Date), _RFC822DateTagName);
        }

        /// <summary>
        /// Recupera la data dal nodo
        /// </summary>
        /// <param name="nodo">nodo da cui recuperare la informazioni sulla data che poi verra impostata</param>
        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null)
            {
                Reset();
                throw new MITEBEX_ArgumentNullException(587,"nodo", "Unable to deserialize because the given xml node is null");
            }

            if (!EditableByXML)
                throw new MITEBEX_Exception(588,"Cannot deserialize because this operation was not allowed by '_editableByXML'");

            // effettuo il recupero dei campi
            long ticks = DateTime.MinValue.Ticks;
            ticks = SerializationProcessor.FromParentXmlNode(nodo, ticks, _dateTicksXmlNodeTagName);

            _dt = new DateTime(ticks);
        }

        #region Properties

        /// <summary>
        /// Ritorna true se la data puo essere impostata solo tramite il tag XML associato, ed
        /// in grado di impedire l'utilizzo del set di modifica
        /// </summary>
        public bool EditableByXML
        {
            get { return _editableByXML; }
        }

        /// <summary>
        /// Ritorna vero se la data puo essere impostata solo tramite il tag XML associato, ed
        /// in grado di impedire l'utilizzo dei metodi di set della data(Date) e/o della data RFC822 (RFC822Date)
        /// </summary>
        public bool EditableBySetMethods
        {
            get { return _editableBySetMethods; }
        }

        /// <summary>
        /// Data associata al dato istante
        /// </summary>
        public DateTime Date
        {
            get { return _dt; }
            set
            {
                if (!EditableBySetMethods)
                    throw new MITEBEX_InvalidOperationException(1210, "Cannot set the date, since EditableBySetMethods=false");

                _dt = value;
            }
        }

        /// <summary>
        /// Ritorna la data della transazione in formato RFC822
        /// </summary>
        public string RFC822Date
        {
            get { return MITEBEX_Utils.GetRFC822Date(Date); }
        }

        #endregion

        /// <summary>
        /// mette nello stato iniziale l'oggetto
        /// </summary>
        public virtual void Reset()
        {
            try
            {
                _dt = DateTime.Now;
            }
            catch (Exception ex)
            {
                throw new MITEBEX_ResetException(1148, "Error while resetting the date", ex);
            }
        }

        /// <summary>
        /// Return the date as string
        /// </summary>
        /// <returns>data come stringa</returns>
        public override string ToString()
        {
            return Date.ToString();
        }

        /// <summary>
        /// Setta la data all'ora attuale
        /// </summary>
        public void SetToNow()
        {
            Date = DateTime.Now;
        }

        #region Opeatori

        /// <summary>
        /// fa il clone di quest'oggetto come nuovo oggetto ma non come referenza
        /// </summary>
        /// <returns>l'oggetto clonato</returns>
        public object Clone()
        {
            return new MITEBEX_XmlSerializableDeserializableSmartDate(EditableByXML, EditableBySetMethods, Date);
        }

        public static bool operator !=(MITEBEX_XmlSerializableDeserializableSmartDate l1, MITEBEX_XmlSerializableDeserializableSmartDate l2)
        {
            return !(l1 == l2);
        }

        public static bool operator ==(MITEBEX_XmlSerializableDeserializableSmartDate l1, MITEBEX_XmlSerializableDeserializableSmartDate l2)
        {
            // If both are null, or both are same instance, return true.
            if (ReferenceEquals(l1, l2))
            {
                return true;
            }

            // If one is null, but not both, return false.
            if (ReferenceEquals(l1, null) || ReferenceEquals(l2, null))
            {
                return false;
            }

            return (l1.Date == l2.Date);
        }

        public override bool Equals(object obj)
        {
            if (obj == null)
            {
                return false;
            }
            MITEBEX_XmlSerializableDeserializableSmartDate n = obj as MITEBEX_XmlSerializableDeserializableSmartDate;
            if (n == null)
            {
                return false;
            }
            return (Date == n.Date);
        }

        public static MITEBEX_XmlSerializableDeserializableSmartDate operator +(MITEBEX_XmlSerializableDeserializableSmartDate l1, TimeSpan l2)
        {
            if (ReferenceEquals(l1, null))
                return new MITEBEX_XmlSerializableDeserializableSmartDate(true, true, DateTime.Now);

            return new MITEBEX_XmlSerializableDeserializableSmartDate(l1.EditableByXML, l1.EditableBySetMethods, l1.Date + l2);
        }

        public static MITEBEX_XmlSerializableDeserializableSmartDate operator -(MITEBEX_XmlSerializableDeserializableSmartDate l1, TimeSpan l2)
        {
            if (ReferenceEquals(l1, null))
                return new MITEBEX_XmlSerializableDeserializableSmartDate(true, true, DateTime.Now);

            return new MITEBEX_XmlSerializableDeserializableSmartDate(l1.EditableByXML, l1.EditableBySetMethods, l1.Date - l2);
        }

        public static bool operator <(MITEBEX_XmlSerializableDeserializableSmartDate l1, MITEBEX_XmlSerializableDeserializableSmartDate l2)
        {
            if (ReferenceEquals(l1, null) || ReferenceEquals(l2, null))
                return false;

            return l1.Date < l2.Date;
        }

        public static bool operator >(MITEBEX_XmlSerializableDeserializableSmartDate l1, MITEBEX_XmlSerializableDeserializableSmartDate l2)
        {
            if (ReferenceEquals(l1, null) || ReferenceEquals(l2, null))
                return false;

            return l1.Date > l2.Date;
        }

        public override int GetHashCode()
        {
            return (Date.GetHashCode());
        }

        #endregion
    }
}
