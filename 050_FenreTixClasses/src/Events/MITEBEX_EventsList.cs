/*
 * Holds events in the shared XML-serializable list base, using "events" as the inner element tag.
 * The overrides reject null and duplicate items and turn off reflection-based validity checks.
 * While reading XML, the list creates a plain MITEBEX_Event for each item whatever the node holds,
 * and that event then fills itself from the node.
 */
using System;
using System.Xml;
using log4net;
using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Events
{
    /// <summary>
    /// Base class for event lists
    /// </summary>
    public class MITEBEX_EventsList : MITEBEX_XmlSerializableDeserializableList<MITEBEX_IEvent>, MITEBEX_IEventsList
    {
        #region Costruttori & Distruttori
        /// <summary>
        /// Costruttore
        /// </summary>
        public MITEBEX_EventsList() : base() { }
        #endregion

        #region Methods override public

        public override string GetInnerElementTagName()
        {
            return "events";
        }

        public override string ToString()
        {
            string retVal = string.Empty;
            retVal += string.Format("{0}({1}){2}", GetType().Name, Count, Environment.NewLine);
            // Each item is cast to MITEBEX_Event here, so every item in the list must be that type
            // or derive from it.
            foreach (MITEBEX_Event ev in this)
            {
                retVal += ev + Environment.NewLine;
            }
            return retVal;
        }

        public override bool AllowDuplicatedItems()
        {
            return false;
        }

        public override bool AllowNullItems()
        {
            return false;
        }

        protected override MITEBEX_IEvent GetNewItemInstance(XmlNode n)
        {
            // The node is ignored, so every item is read back as the base event type.
            return new MITEBEX_Event();
        }
        public override bool CheckItemsValidityByReflectionInspection()
        {
            return false;
        }
        #endregion
    }
}
