/*
 * Collects an error's title, message, extended message, exception and a context Hashtable, and
 * renders them as text. The title-based constructors chain, so each richer overload sets one more
 * field on top of the previous one. The last overload can also pass the finished descriptor to a
 * log4net logger. Description builds a multi-section report with Italian section headers, and
 * ToString returns that report. ShortDescription returns the first populated field.
 */
using System;
using System.Collections;
using System.Text;
using System.Xml.Serialization;

using Due.Sys;

using log4net;

namespace Due.Utils
{
    public class Due_ErrorDescriptor : Due_IHasDescription, Due_IHasShortDescription
    {
        #region Constructors

        public Due_ErrorDescriptor()
        {
            // Every constructor allocates Context, so callers can add entries without a null
            // check; the property's setter is private.
            this.Context = new Hashtable();
        }

        /// <summary>
        /// exc must not be null, because its Message becomes the Title.
        /// </summary>
        public Due_ErrorDescriptor(Exception exc)
        {
            Title = exc.Message;
            Error = exc;
            Context = new Hashtable();
        }

        public Due_ErrorDescriptor(string title, Exception exc)
        {
            Title = title;
            Error = exc;
            Context = new Hashtable();
        }

        public Due_ErrorDescriptor(string title, string message, Exception exc) : this(title, exc)
        {
            this.Message = message;
        }

        public Due_ErrorDescriptor(string title, string message, string extendedMessage, Exception exc)
            : this(title, message, exc)
        {
            this.ExtendedMessage = extendedMessage;
        }

        public Due_ErrorDescriptor(string title, string message, string extendedMessage, Exception exc, ILog log)
            : this(title, message, extendedMessage, exc)
        {
            // Logging runs last, after the chained constructors have set every field, so log.Error
            // receives the complete descriptor; a null log skips logging entirely.
            if (log != null)
            {
                log.Error(this);
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Titolo del <see cref="Exception"/>
        /// </summary>
        public string Title { get; set; }
        /// <summary>
        /// Messaggio del <see cref="Exception"/>
        /// </summary>
        public string Message { get; set; }
        /// <summary>
        /// Messaggio aggiuntivo
        /// </summary>
        public string ExtendedMessage { get; set; }
        /// <summary>
        /// Eccezione
        /// </summary>
        [XmlIgnore]
        [SoapIgnore]
        public Exception Error { get; set; }
        /// <summary>
        /// collezione di dati aggiuntivi per contestualizzare il messaggio d'errore
        /// </summary>
        [SoapIgnore]
        [XmlIgnore]
        public Hashtable Context { get; private set; }

        #endregion

        #region IHasDescription Members

        public string Description
        {
            get
            {
                StringBuilder sb = new StringBuilder();
                // aCapo records whether a section has already been written, so that a blank line
                // separates sections. It starts false, so the first section gets no leading blank
                // line. For example, a Title of "Timeout" plus a Message of "DB down" gives
                // "Errore:\nTimeout\n\nCausa:\nDB down\n".
                bool aCapo = false;
                if (this.Title.HasContent())
                {
                    if (aCapo)
                        sb.AppendLine();
                    sb.AppendLine("Errore:");
                    sb.AppendLine(this.Title);
                    aCapo = true;
                }
                if (this.Message.HasContent())
                {
                    if (aCapo)
                        sb.AppendLine();
                    sb.AppendLine("Causa:");
                    sb.AppendLine(this.Message);
                    aCapo = true;
                }
                if (this.ExtendedMessage.HasContent())
                {
                    if (aCapo)
                        sb.AppendLine();
                    sb.AppendLine("Dettagli:");
                    sb.AppendLine(this.ExtendedMessage);
                    aCapo = true;
                }
                if (this.Error != null)
                {
                    if (aCapo)
                        sb.AppendLine();
                    // Any text equal to Message is removed from the string returned by
                    // GetExtendedDescription, so a message copied from the exception is not
                    // printed twice. If nothing remains, the Eccezione section is left out.
                    string estendedExceptionDesc = this.Error.GetExtendedDescription();
                    if (estendedExceptionDesc.HasContent()
                        && this.Message.HasContent()
                        && estendedExceptionDesc.Contains(this.Message)
                        )
                    {
                        estendedExceptionDesc = estendedExceptionDesc.Replace(this.Message, string.Empty);
                    }
                    if (estendedExceptionDesc.HasContent())
                    {
                        sb.AppendLine("Eccezione:");
                        sb.AppendLine(estendedExceptionDesc);
                        aCapo = true;
                    }
                }
                return sb.ToString();
            }
        }
        #endregion

        #region IHasShortDescription Members

        /// <summary>
        /// Returns the first field with content, checked in the order Title, Message,
        /// ExtendedMessage, then the exception's own Message. It returns an empty string when none
        /// of these is available.
        /// </summary>
        public string ShortDescription
        {
            get
            {
                if (this.Title.HasContent())
                    return this.Title;
                if (this.Message.HasContent())
                    return this.Message;
                if (this.ExtendedMessage.HasContent())
                    return this.ExtendedMessage;
                if (this.Error != null)
                    return this.Error.Message;
                return string.Empty;
            }
        }

        #endregion

        #region Overridden Methods

        /// <summary>
        /// ToString delegates to Description, so formatting a descriptor as a string yields the
        /// full multi-section report.
        /// </summary>
        public override string ToString()
        {
            return Description;
        }

        #endregion
    }
}
