/*
 * Keeps an ordered list of process drivers and passes Start, Kill and CloseMainWindow on to each
 * of them in list order. Add subscribes to each driver's Exited event, so an exit is re-raised as
 * ProcessDriverExited with the driver as sender. Serialization writes every driver as a
 * processDriver child after the base content. Deserialization turns every child node into a new
 * driver and appends it through Add. The IList members forward to the inner list, and only Add and
 * Remove reject a null driver.
 */
using System;
using System.Collections.Generic;
using System.Xml;
using System.ComponentModel;
using System.Diagnostics;

using FenreTix.Classes.GenericInterfaces;
using FenreTix.Classes.Xml;
using FenreTix.Classes.Utils;

namespace FenreTix.Classes.Diagnostics
{
    public sealed class MITEBEX_ProcessesManager : MITEBEX_XmlSerializableDeserializable, MITEBEX_IResettable, IList<MITEBEX_ProcessDriver>
    {
        /// <summary>
        /// Element name each driver is written under; reading ignores names and takes every child
        /// node.
        /// </summary>
        private const string processDriverTagName = "processDriver";

        private List<MITEBEX_ProcessDriver> _processDrivers = new List<MITEBEX_ProcessDriver>();

        public MITEBEX_ProcessesManager()
            : base()
        {
            // Empties the list, which the field initializer already created empty, so a new
            // manager starts with no drivers.
            this.Reset();
        }

        public void Start()
        {
            // A driver that throws ends the loop, and the drivers after it are not reached.
            foreach (MITEBEX_ProcessDriver pd in _processDrivers)
                pd.Start();
        }

        public void Kill()
        {
            foreach (MITEBEX_ProcessDriver pd in _processDrivers)
                pd.Kill();
        }

        public void CloseMainWindow()
        {
            foreach (MITEBEX_ProcessDriver pd in _processDrivers)
                pd.CloseMainWindow();
        }

        public override void SerializeIntoXmlNode(XmlNode parentNode)
        {
            base.SerializeIntoXmlNode(parentNode);

            foreach (MITEBEX_ProcessDriver pd in _processDrivers)
            {
                this.SerializationProcessor.SerializeIntoXmlNode(parentNode, pd, processDriverTagName);
            }
        }

        public override void FromXmlNode(XmlNode nodo)
        {
            if (nodo == null)
            {
                Reset();
                // The list is cleared before throwing, so a null node leaves the manager empty
                // rather than holding older drivers.
                throw new MITEBEX_ArgumentNullException(888, "nodo", "Unable to deserialize because the given xml node is null");
            }

            // Drivers are appended to whatever the list already holds, because a non-null node
            // does not clear it first.
            foreach (XmlNode n in nodo.ChildNodes)
            {
                MITEBEX_ProcessDriver pd = new MITEBEX_ProcessDriver();
                // The fresh driver is the target the processor fills and its return value replaces
                // it; Add then rejects a null result with code 889 and hooks Exited.
                pd = this.SerializationProcessor.FromXmlNode<MITEBEX_ProcessDriver>(n, pd);
                Add(pd);
            }
        }

        public void Reset()
        {
            try
            {
                _processDrivers.Clear();
            }
            catch (Exception x)
            {
                // Any failure while clearing is wrapped with code 1153, and the original exception
                // is kept as the inner exception.
                throw new MITEBEX_ResetException(1153, "Error while resetting the process manager", x);
            }
        }

        /// <summary>
        /// Raised from item_Exited only for drivers added through Add; drivers placed by Insert or
        /// the indexer setter are not subscribed.
        /// </summary>
        [Category("Behavior")]
        [MonitoringDescription("ProcessDriverExited")]
        public event EventHandler ProcessDriverExited;

        public int IndexOf(MITEBEX_ProcessDriver item)
        {
            return _processDrivers.IndexOf(item);
        }

        public void Insert(int index, MITEBEX_ProcessDriver item)
        {
            _processDrivers.Insert(index, item);
        }

        MITEBEX_ProcessDriver IList<MITEBEX_ProcessDriver>.this[int index]
        {
            get
            {
                return _processDrivers[index];
            }
            set
            {
                _processDrivers[index] = value;
            }
        }

        public void Add(MITEBEX_ProcessDriver item)
        {
            if (item == null)
                throw new MITEBEX_ArgumentNullException(889, "item", "Can't add a null process driver !");

            // The same driver added twice gets two list entries and two subscriptions, so one exit
            // raises ProcessDriverExited twice.
            item.Exited += new EventHandler(item_Exited);

            _processDrivers.Add(item);
        }

        void item_Exited(object sender, EventArgs e)
        {
            // With no subscribers the exit is dropped; the sender is passed through unchanged, so
            // handlers receive the driver itself.
            if (ProcessDriverExited != null)
                ProcessDriverExited(sender, e);
        }

        public bool Contains(MITEBEX_ProcessDriver item)
        {
            return _processDrivers.Contains(item);
        }

        public void CopyTo(MITEBEX_ProcessDriver[] array, int arrayIndex)
        {
            _processDrivers.CopyTo(array, arrayIndex);
        }

        public bool Remove(MITEBEX_ProcessDriver item)
        {
            if (item == null)
                throw new MITEBEX_ArgumentNullException(890, "item", "Can't remove a null process driver !");

            // Returns false when the driver is absent; only the first equal entry is removed.
            return _processDrivers.Remove(item);
        }

        IEnumerator<MITEBEX_ProcessDriver> IEnumerable<MITEBEX_ProcessDriver>.GetEnumerator()
        {
            return _processDrivers.GetEnumerator();
        }

        public void RemoveAt(int index)
        {
            _processDrivers.RemoveAt(index);
        }

        public void Clear()
        {
            _processDrivers.Clear();
        }

        public int Count
        {
            get { return _processDrivers.Count; }
        }

        public bool IsReadOnly
        {
            // A List<T> viewed as ICollection<T> reports false, so the manager is writable.
            get { return ((ICollection<MITEBEX_ProcessDriver>)_processDrivers).IsReadOnly; }
        }

        /// <summary>
        /// Public non-generic enumerator; the generic one is explicit, so code enumerating through
        /// IEnumerable&lt;MITEBEX_ProcessDriver&gt; gets typed items.
        /// </summary>
        public System.Collections.IEnumerator GetEnumerator()
        {
            return _processDrivers.GetEnumerator();
        }
    }
}
