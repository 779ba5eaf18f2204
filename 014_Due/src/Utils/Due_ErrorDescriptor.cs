/*
 * Describes an error for display and logging through a title, a cause message, extended details,
 * an optional exception and a free-form context table. Description joins whichever parts have
 * content into labelled sections, and ShortDescription picks the most prominent one. ToString
 * returns Description, and the logging constructor passes the descriptor itself to the log.
 */
using System;
using System.Collections;
using System.Text;
using System.Windows;
using System.Xml.Serialization;
using Due.Sys;
using log4net;

namespace Due.Utils
{
    public class Due_ErrorDescriptor : DependencyObject, Due_IHasDescription, Due_IHasShortDescription
    {
        #region CONSTRUCTORS

        public Due_ErrorDescriptor()
        {
            this.Context = new Hashtable();
        }

        public Due_ErrorDescriptor(Exception exc)
        {
            // Reads exc.Message, so a null exception throws NullReferenceException here; the
            // constructors that take a title do not read it.
            this.Title = exc.Message;
            this.Error = exc;
            this.Context = new Hashtable();
        }

        public Due_ErrorDescriptor(string title, Exception exc)
        {
            this.Title = title;
            this.Error = exc;
            this.Context = new Hashtable();
        }

        public Due_ErrorDescriptor(string title, string message, Exception exc)
            : this(title, exc)
        {
            this.Message = message;
        }

        public Due_ErrorDescriptor(string title, string message, string extendedMessage, Exception exc)
            : this(title, message, exc)
        {
            this.ExtendedMessage = extendedMessage;
        }

        /// <summary>
        /// The chained constructors have already set Title, Message, ExtendedMessage, Error and
        /// Context, so the logged descriptor is complete. A null log skips logging.
        /// </summary>
        public Due_ErrorDescriptor(string title, string message, string extendedMessage, Exception exc, ILog log)
            : this(title, message, extendedMessage, exc)
        {
            // registro l'errore
            if (log != null)
                log.Error(this);
        }

        #endregion

        #region PROPERTIES

        public string Title { get; set; }

        public string Message { get; set; }

        public string ExtendedMessage { get; set; }

        [XmlIgnore]
        [SoapIgnore]
        public Exception Error { get; set; }

        /// <summary>
        /// Context and Error are left out of XML and SOAP serialization. Every constructor creates
        /// the table, and it cannot be replaced from outside, only filled.
        /// </summary>
        [SoapIgnore]
        [XmlIgnore]
        public Hashtable Context { get; private set; }

        public string Description
        {
            get
            {
                StringBuilder retVal = new StringBuilder();
                bool hasContent = false;

                // Each present part becomes a labelled block (Errore, Causa, Dettagli, Eccezione),
                // with a blank line before every block after the first.
                if (Due_StringUtils.HasContent(this.Title))
                {
                    if (hasContent)
                        retVal.AppendLine();

                    retVal.AppendLine("Errore:");
                    retVal.AppendLine(this.Title);
                    hasContent = true;
                }

                if (Due_StringUtils.HasContent(this.Message))
                {
                    if (hasContent)
                        retVal.AppendLine();

                    retVal.AppendLine("Causa:");
                    retVal.AppendLine(this.Message);
                    hasContent = true;
                }

                if (Due_StringUtils.HasContent(this.ExtendedMessage))
                {
                    if (hasContent)
                        retVal.AppendLine();

                    retVal.AppendLine("Dettagli:");
                    retVal.AppendLine(this.ExtendedMessage);
                    hasContent = true;
                }

                if (this.Error != null)
                {
                    if (hasContent)
                        retVal.AppendLine();

                    // Text equal to Message is removed from the exception description so the cause
                    // is not printed twice. If nothing is left, the Eccezione block is omitted.
                    string excDescription = Due_ReflectionUtils.GetExtendedDescription(this.Error);

                    // tolgo il messaggio già riportato
                    if (Due_StringUtils.HasContent(excDescription) && Due_StringUtils.HasContent(this.Message) && excDescription.Contains(this.Message))
                        excDescription = excDescription.Replace(this.Message, string.Empty);

                    if (Due_StringUtils.HasContent(excDescription))
                    {
                        retVal.AppendLine("Eccezione:");
                        retVal.AppendLine(excDescription);
                        hasContent = true;
                    }
                }

                return retVal.ToString();
            }
        }

        public string ShortDescription
        {
            get
            {
                // Falls through Title, Message and ExtendedMessage to the exception's own message,
                // and returns an empty string when none is available.
                if (Due_StringUtils.HasContent(this.Title))
                    return this.Title;

                if (Due_StringUtils.HasContent(this.Message))
                    return this.Message;

                if (Due_StringUtils.HasContent(this.ExtendedMessage))
                    return this.ExtendedMessage;

                if (this.Error != null)
                    return this.Error.Message;

                return string.Empty;
            }
        }

        #endregion

        #region OPERATIONS

        public override string ToString()
        {
            return this.Description;
        }

        #endregion
    }
}
