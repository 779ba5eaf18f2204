using System.Collections.Generic;
using System.Xml;

namespace FenreTix.Classes.Xml
{
    /// <summary>
    /// This is an xml serializable string list implementation
    /// </summary>
    public class MITEBEX_XmlSerializableStringList : MITEBEX_XmlWeakTypedSerializableDeserializableList<string>
    {
        #region ctors

        /// <summary>
        /// Constructor of 0 element
        /// </summary>
        public MITEBEX_XmlSerializableStringList()
            : base()
        {

        }

        /// <summary>
        /// Constructor with one element
        /// </summary>
        /// <param name="item"></param>
        public MITEBEX_XmlSerializableStringList(string item)
            : base(item) { }

        /// <summary>
        /// Constructor with an array of elements
        /// </summary>
        /// <param name="array"></param>
        public MITEBEX_XmlSerializableStringList(string[] array)
            : base(array) { }

        /// <summary>
        /// Constructor with a list of elements
        /// </summary>
        /// <param name="list"></param>
        public MITEBEX_XmlSerializableStringList(List<string> list)
            : base(list) { }

        /// <summary>
        /// Constructor from another string serializable list
        /// </summary>
        /// <param name="srcList"></param>
        public MITEBEX_XmlSerializableStringList(MITEBEX_XmlWeakTypedSerializableDeserializableList<string> srcList)
            : base(srcList)
        {


        }

        #endregion

        /// <summary>
        /// Overridden to return an instance of an empty string
        /// </summary>
        protected override string GetNewItemInstance(XmlNode n)
        {
            return string.Empty;
        }

        #region overridden virtual methods for FenreTix std implementation 

        public override bool AllowDuplicatedItems()
        {
            return false;
        }

        public override bool AllowNullItems()
        {
            return false;
        }

        public override string GetInnerElementTagName()
        {
            return "item";
        }

        public override bool CheckItemsValidityByReflectionInspection()
        {
            return false;
        }
        #endregion
        
        public void Add(IEnumerable<string> list)
        {
            foreach(string str in list)
            {
                this.Add(str);
            }
        }
    }
}
