/*
 * Buffers Variazione additions per device in PendingVariazioni and applies them on Commit. Each
 * pending entry is checked with DAL.CanAddVariazione against the device's selected item, read as a
 * RigaComanda. It is added through DAL.AddVariazione only when that check allows it, and rejected
 * entries are dropped without notice. Commit then flushes the buffer. The DAL is looked up lazily
 * from Due_ManagersPool and cached in a static field.
 */
using System;
using Due.Data;
using System.Data.Common;
using System.Data.SqlClient;
using Microsoft.SqlServer.Server;
using zennoLia;
using Due.Utils;
using Due.Sys;
using Due.OrderMan.Core;

namespace Due.OrderMan.DAL
{
    public sealed class Due_OrderManVariazioniBufferManager : Due_IBufferManager<Due_OrderManDevice, Due_OrderManVariazioneAddingDescriptor>, Due_IBufferManager<Due_OrderManDevice, Due_OrderManVariazioneAddingDescriptor, Object>, Due_ICommit<Due_OrderManDevice, Object>
    {
        private static Due_OrderManDAL _lazyDAL;
        public Due_OrderManVariazioniBufferManager()
        {

        }
        public Due_OrderManDAL DAL
        {
            get
            {
                if (_lazyDAL == null)
                    _lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
                return _lazyDAL;
            }
        }

        #region Due_IDataBufferManager

        public void Flush(Due_OrderManDevice device)
        {
            // Also clears PendingPietanze, in the same way as the pietanze buffer's Flush.
            device.PendingPietanze.Clear();
            device.PendingVariazioni.Clear();
        }

        #endregion

        #region ICommit<Due_OrderManDevice> Members

        public Object Commit(Due_OrderManDevice device)
        {
            foreach (Due_OrderManVariazioneAddingDescriptor d in device.PendingVariazioni)
            {
                // A selection that is not a RigaComanda gives null, and that null is passed on to
                // CanAddVariazione.
                RigaComanda rc = device.ComandaSelectedItem as RigaComanda;
                if (DAL.CanAddVariazione(rc, d.Variazione))
                {
                    DAL.AddVariazione(device, rc, d.Variazione, d.Tipo, d.OverriddenQuantity);
                }
            }
            // Runs whether or not any entry was accepted, so rejected variazioni are discarded
            // along with the rest.
            Flush(device);
            return null;
        }

        #endregion

        #region IBufferManager<Due_OrderManDevice, Due_OrderManVariazioneAddingDescriptor> Members

        public void Add(Due_OrderManDevice device, Due_OrderManVariazioneAddingDescriptor target)
        {
            device.PendingVariazioni.Add(target);
        }

        public void Add(Due_OrderManDevice device, Variazione v, kTipoVariazione t, int overriddenQuantity)
        {
            Due_OrderManVariazioneAddingDescriptor d = new Due_OrderManVariazioneAddingDescriptor { Variazione = v, Tipo = t, OverriddenQuantity = overriddenQuantity };
            Add(device, d);
        }

        #endregion
    }
}
