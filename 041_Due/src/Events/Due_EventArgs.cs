/*
 * Event argument types that carry a Hashtable of details and render it as text, in three layers.
 * Due_EventArgs holds the table and formats its entries; Due_MessageEventArgs adds a title and
 * description printed above that text; Due_ErrorMessageEventArgs adds an exception printed below
 * it. Each ToString builds on its base ToString, so the formatting in InfoTxt shapes the output at
 * every level.
 */
using System;
using System.Collections;
using System.Text;

using Due.Utils;

namespace Due.Events
{
    /// <summary>
    /// Description résumée de Due_EventArgs.
    /// </summary>
    public class Due_EventArgs : EventArgs
    {
        /// <summary>
        /// Holds every detail; a single object passed to the object constructor is stored under the
        /// key "info", which InfoInternalValue reads back.
        /// </summary>
        private readonly Hashtable _info;
        /// <summary>
        /// Constructeur.
        /// </summary>
        public Due_EventArgs(object info)
        {
            _info = new Hashtable();
            _info["info"] = info;
        }

        /// <summary>
        /// Constructeur.
        /// </summary>
        public Due_EventArgs(Hashtable info)
        {
            // The caller's table is kept by reference, so later changes to it show in Info and
            // InfoTxt; a null table makes InfoTxt return an empty string.
            _info = info;
        }

        /// <summary>
        /// propriété Info.
        /// </summary>
        public Hashtable Info
        {
            get { return _info; }
        }

        /// <summary>
        /// propriété InfoInternalValue.
        /// </summary>
        public object InfoInternalValue
        {
            // Returns null when the table has no "info" key, as with a table passed in that does
            // not use that key.
            get { return _info["info"]; }
        }

        /// <summary>
        /// Gets or sets the <see cref="Code"/> property.
        /// </summary>
        public int Code { get; set; }

        /// <summary>
        /// propriété InfoTxt.
        /// </summary>
        public string InfoTxt
        {
            get
            {
                StringBuilder b = new StringBuilder();
                if (Info != null && Info.Count > 0)
                {
                    // One entry prints its value alone, without its key: the string "disk full"
                    // passed to the object constructor gives "disk full", and a null value gives
                    // an empty string.
                    if (Info.Count == 1)
                    {
                        foreach (DictionaryEntry kvp in _info)
                        {
                            b.Append(kvp.Value);
                        }
                        return b.ToString();
                    }
                    else
                    {
                        b.Append("{ ");
                        // Each key is cast to string here, so a table with a non-string key throws
                        // InvalidCastException; keys a=1 and b=2 give "{ a=1; b=2; }", in
                        // Hashtable order, which need not be insertion order.
                        foreach (string key in Info.Keys)
                        {
                            b.Append(key);
                            b.Append("=");
                            b.Append(Info[key]);
                            b.Append("; ");
                        }
                        b.Append("}");
                        return b.ToString();
                    }
                }
                return b.ToString();
            }
        }

        /// <summary>
        /// ToString.
        /// </summary>
        public override string ToString()
        {
            return InfoTxt;
        }
    }

    /// <summary>
    /// Description résumée de Due_MessageEventArgs.
    /// </summary>
    public class Due_MessageEventArgs : Due_EventArgs
    {
        /// <summary>
        /// propriété Title.
        /// </summary>
        public string Title { get; private set; }

        /// <summary>
        /// propriété Description.
        /// </summary>
        public string Description { get; private set; }

        /// <summary>
        /// Constructeur.
        /// </summary>
        public Due_MessageEventArgs(string info, string title , string description):base(info)
        {
            Title = title;
            Description = description;
        }

        /// <summary>
        /// Constructeur.
        /// </summary>
        public Due_MessageEventArgs(Hashtable info, string title, string description)
            : base(info)
        {
            Title = title;
            Description = description;
        }

        /// <summary>
        /// ToString.
        /// </summary>
        public override string ToString()
        {
            // Title and description lines are added only when HasContent accepts them, each ending
            // with a newline; title "Save", no description and info "x" give "Title: Save", a
            // newline, then "Info: x".
            string title = string.Empty;
            if (Due_StringUtils.HasContent(Title))
                title += "Title: " + Title + Due_StringUtils.ReturnNewLine;

            if (Due_StringUtils.HasContent(Description))
                title += "Description: " + Description + Due_StringUtils.ReturnNewLine;

            string info = base.ToString();
            if (Due_StringUtils.HasContent(title))
                return title + "Info: " + info;

            // With neither title nor description, the plain info text is returned with no "Info: "
            // label.
            return info;
        }
    }

    /// <summary>
    /// Description résumée de Due_ErrorMessageEventArgs.
    /// </summary>
    public class Due_ErrorMessageEventArgs : Due_MessageEventArgs
    {
        /// <summary>
        /// propriété Exception.
        /// </summary>
        public Exception Exception { get; private set; }

        /// <summary>
        /// Constructeur.
        /// </summary>
        public Due_ErrorMessageEventArgs(string info, string title, string description, Exception exception)
            : base(info, title, description)
        {
            Exception = exception;
        }

        /// <summary>
        /// Constructeur.
        /// </summary>
        public Due_ErrorMessageEventArgs(Hashtable info, string title, string description, Exception exception)
            : base(info, title, description)
        {
            Exception = exception;
        }

        /// <summary>
        /// ToString.
        /// </summary>
        public override string ToString()
        {
            string info = base.ToString();
            // The exception block goes after the full message text; without an exception the
            // message text is returned unchanged.
            if (Exception != null)
            {
                return info + "\r\nException:\r\n" + Due_ReflectionUtils.GetExtendedDescription(Exception);
            }
            else
            {
                return info;
            }
        }
    }
}
