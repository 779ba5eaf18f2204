/*
 * Buffers pietanze per device and writes them into the comanda in one Commit. Add wraps each
 * request in a descriptor and appends it to device.PendingPietanze. Commit first asks
 * ComandaManager whether the menu del giorno entries can be added. It then adds each entry and
 * refreshes the comanda window, and finally Flush empties both pending lists. The DAL and
 * ComandaManager come lazily from Due_ManagersPool and are cached in static fields shared by all
 * instances.
 */
using System;
using System.Linq;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using zennoLia;
using Due.Data;
using System.Data.SqlClient;
using System.Data.Common;
using Microsoft.SqlServer.Server;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.DAL
{
    public class Due_OrderManPietanzaAddingDescriptor
    {
        /// <summary>
        /// XmlIgnore keeps FromMenuDelGiorno, IdMenuDelGiorno and the Pietanza object out of XML
        /// serialization.
        /// </summary>
        [System.Xml.Serialization.XmlIgnore]
        public bool FromMenuDelGiorno { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public int? IdMenuDelGiorno { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public Pietanza Pietanza { get; set; }
        /// <summary>
        /// Returns null when no Pietanza is set instead of throwing; otherwise it returns the
        /// Pietanza's descrizione.
        /// </summary>
        public string PietanzaStr
        {
            get
            {
                if (Pietanza == null)
                    return null;
                return Pietanza.descrizione;
            }
        }
        public double Multiplier { get; set; }
    }

    public sealed class Due_OrderManPietanzeBufferManager : Due_IBufferManager<Due_OrderManDevice, Due_OrderManPietanzaAddingDescriptor>, Due_IBufferManager<Due_OrderManDevice, Due_OrderManPietanzaAddingDescriptor, Object>, Due_ICommit<Due_OrderManDevice, Object>
    {
        public class NonValidDataException : ApplicationException
        {
            public NonValidDataException(String message)
                : base(message)
            {
            }
        }



        #region Members

        /// <summary>
        /// Static, so a single cached reference serves every instance; it is filled on the first
        /// read of ComandaManager.
        /// </summary>
        private static Due_OrderManComandaManager _lazyComandaManager;
        private static Due_OrderManDAL _lazyDAL;

        #endregion

        #region Public methods

        public Due_OrderManDAL DAL
        {
            get
            {
                if (_lazyDAL == null)
                    _lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
                return _lazyDAL;
            }
        }

        public Due_OrderManComandaManager ComandaManager
        {
            get
            {
                if (_lazyComandaManager == null)
                    _lazyComandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
                return _lazyComandaManager;
            }
        }
        #endregion

        #region Due_IDataBufferManager

        public void Flush(Due_OrderManDevice device)
        {
            // Clears PendingVariazioni as well, so flushing here also discards any buffered
            // variazioni.
            device.PendingPietanze.Clear();
            device.PendingVariazioni.Clear();
        }

        #endregion

        #region Due.Utils.ICommit<Message> Members

        public bool ValidateMenuDelGiorno(Due_OrderManDevice device)
        {
            // ComandaManager is consulted only when at least one entry comes from the menu del
            // giorno, and it receives just those entries; an empty buffer passes.
            if (device.PendingPietanze.Any(p => p.FromMenuDelGiorno))
            {
                return ComandaManager.MenuDelGiorno_CheckIfCanAdd(device, device.PendingPietanze.Where(p => p.FromMenuDelGiorno).ToList());
            }
            return true;
        }

        public Object Commit(Due_OrderManDevice device)
        {
            // The buffer is flushed before throwing, so none of the pending pietanze are added,
            // not even the ordinary ones, and the device starts empty.
            if (!ValidateMenuDelGiorno(device))
            {
                Flush(device);
                throw new NonValidDataException("Non è possibile aggiungere le pietanze perché non ci sono sufficienti menu del giorno");
            }
            foreach (Due_OrderManPietanzaAddingDescriptor d in device.PendingPietanze)
            {
                // Uses the device's TurnoAttivo, FamigliaComandaAttiva and User as they stand at
                // commit time, not at Add time.
                ComandaManager.AddNewPietanza(device, d.FromMenuDelGiorno, d.IdMenuDelGiorno, d.Pietanza, d.Multiplier, device.TurnoAttivo, device.FamigliaComandaAttiva, device.User);
                // The count is taken again after each addition, so three pending entries cause
                // three window updates.
                int itemsCount = ComandaManager.GetComandaItemsCountFromFlattenRepresentation(device.Comanda);
                device.UpdateComandaWindow(itemsCount);
            }
            // Reached only after every entry is added; an exception from AddNewPietanza skips it
            // and the buffer stays filled.
            Flush(device);
            return null;
        }

        #endregion

        #region Due_OrderManDataBufferManagerBase Members

        public void Add(Due_OrderManDevice device, Due_OrderManPietanzaAddingDescriptor target)
        {
            // Appends with no checks, so duplicates remain separate entries and each one is added
            // on commit.
            device.PendingPietanze.Add(target);
        }

        public void Add(Due_OrderManDevice device, bool fromMenuDelGiorno, int? idMenuDelGiorno, Pietanza piet, double multiplier)
        {
            // The id is kept only for menu del giorno entries: (false, 7) stores null, while
            // (true, 7) stores 7.
            Due_OrderManPietanzaAddingDescriptor om = new Due_OrderManPietanzaAddingDescriptor
            {
                FromMenuDelGiorno = fromMenuDelGiorno,
                IdMenuDelGiorno = fromMenuDelGiorno ? idMenuDelGiorno : null,
                Pietanza = piet,
                Multiplier = multiplier
            };
            Add(device, om);
        }

        #endregion
    }
}
