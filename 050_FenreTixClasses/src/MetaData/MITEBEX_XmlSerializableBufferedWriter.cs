using System;
using System.Collections.Generic;
using System.IO;
using FenreTix.Classes.Xml;

namespace FenreTix.Classes.MetaData
{
    /// <summary>
    /// Keeps xml serializable items in memory and writes them all, as one xml document, to its writer on Flush.
    /// </summary>
    public abstract class MITEBEX_XmlSerializableBufferedWriter<T> where T : MITEBEX_IXmlSerializableDeserializable
    {
        private readonly List<T> _items = new List<T>();

        protected List<T> Items
        {
            get { return _items; }
        }

        protected TextWriter Writer { get; set; }

        public virtual void Add(T item)
        {
            lock (_items) { _items.Add(item); }
        }

        public virtual void Flush()
        {
            if (Writer == null) return;
            lock (_items)
            {
                Writer.WriteLine("<items>");
                foreach (T item in _items)
                    Writer.WriteLine(item.ToXmlNode().OuterXml);
                Writer.WriteLine("</items>");
                Writer.Flush();
                Writer.Close();
                Writer = null;
                _items.Clear();
            }
        }
    }
}
