/*
 * Wraps ASP.NET health-monitoring events. A thin subclass passes its message, source and codes
 * straight to WebBaseEvent. A read-only collection holds WebBaseEvent instances, built either from
 * any ICollection or from a single raised event. Both collection constructors reject null input
 * with an argument-null exception that carries a numeric code, and the indexer, IndexOf and
 * Contains expose the inner list typed as WebBaseEvent.
 */
using System;
using System.Security.Principal;
using System.Web;
using System.Web.Management;
using log4net;
using System.Collections;
using System.Collections.Generic;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.DB
{
    public class MITEBEX_WebBaseEvent : WebBaseEvent
    {
        public MITEBEX_WebBaseEvent(string message, object eventSource, int eventCode, int eventDetailCode)
            : base(message,eventSource,eventCode,eventDetailCode)
        {
        }
    }

    public sealed class MITEBEX_WebBaseEventCollection : System.Collections.ReadOnlyCollectionBase
    {
        // Constructors
        public MITEBEX_WebBaseEventCollection(System.Collections.ICollection events)
        {
            // Make sure that a valid ICollection was passed.
            if (events == null)
            {
                throw new MITEBEX_ArgumentNullException(1004L, "events");
            }
            // Iterate over the collection, and add the WebBaseEvent objects to the collection.
            foreach (WebBaseEvent webBaseEvent in events)
            {
                // The foreach casts every element to WebBaseEvent, so an element of any other type
                // throws InvalidCastException and no collection is returned. Null elements pass
                // the cast and are stored.
                InnerList.Add(webBaseEvent);
            }
        }
        
        internal MITEBEX_WebBaseEventCollection(WebBaseEvent eventRaised)
        {
            // Make sure that a valid WebBaseEvent was passed.
            if (eventRaised == null)
            {
                throw new MITEBEX_ArgumentNullException(1005L, "eventRaised");
            }
            // Add the event to the internal collection.
            InnerList.Add(eventRaised);
        }

        // Indexer
        public WebBaseEvent this[int index]
        {
            // An index outside 0..Count-1 throws from the inner list.
            get { return (WebBaseEvent)InnerList[index]; }
        }

        // Methods
        public int IndexOf(WebBaseEvent value)
        {
            return InnerList.IndexOf(value);
        }
        public bool Contains(WebBaseEvent value)
        {
            return InnerList.Contains(value);
        }
    }
}
