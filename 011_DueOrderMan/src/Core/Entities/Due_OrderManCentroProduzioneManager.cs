/*
 * Lists a restaurant's production centres and sends one of them an order image as a fax. GetAll
 * reads the centres once from a manager that it looks up lazily in Due_ManagersPool by interface,
 * keeps them in _centri and returns a new array on each call. SendFax turns the image into bytes,
 * copies them into a VBA Collection that it gets from the target centre, and passes that
 * collection with an order to the centre's SendFaxOrderman. When no order is given, SendFax builds
 * a temporary order that holds only the sala and the table.
 */
using System;
using System.Linq;
using Due.OrderMan.Core.DAL;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using Due.Graphics;
using zennoLia;
using log4net;
using VBA;
using System.Collections.Generic;

namespace Due.OrderMan.Core.Entities
{
    public class Due_OrderManCentroProduzioneManager : Due_BaseManager
    {
        /// <summary>
        /// Filled on the first GetAll call and never reloaded, so later changes to the centres are
        /// not seen by this instance.
        /// </summary>
        private List<CentroProduzione> _centri;

        public Due_OrderManCentroProduzioneManager()
        {
        }

        private Due_IOrderManCentriProduzioneManager _lazyCPM;
        public Due_IOrderManCentriProduzioneManager CentriProduzioneManager
        {
            get
            {
                // While the pool lookup returns null, the lookup runs again on each access.
                if (_lazyCPM == null)
                {
                    _lazyCPM = Due_ManagersPool.GetManagerByInterface<Due_IOrderManCentriProduzioneManager>();
                }
                return _lazyCPM;
            }
        }

        public CentroProduzione[] GetAll()
        {
            if (_centri == null)
            {
                if (CentriProduzioneManager == null)
                {
                    throw new InvalidOperationException("Cannot get centri produzione with a null CentriProduzioneManager");
                }

                _centri = ((_centriProduzione)CentriProduzioneManager.CentriProduzione).centriProduzione.ToList<CentroProduzione>();
            }

            // Returns a copy, so callers cannot change the cached list.
            return _centri.ToArray();
        }

        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_OrderManCentroProduzioneManager));

        public void SendFax(Comanda comanda, Sala sala, Tavolo tavolo, CentroProduzione centroProduzione, Due_IVectorialImage faxImage)
        {
            byte[] faxData = faxImage.ToBytesDescriptor();

            if (_log.IsDebugEnabled)
            {
                _log.DebugFormat(
                    "FAX DATA (CENTRO PRODUZIONE '{0}') = {1}",
                    centroProduzione.descrizione,
                    faxData.Cast<Object>().ToArray().ToCsv(",", false).ToString());
            }

            Collection cFaxData = ((_CentroProduzione)(centroProduzione)).GetEmptyCollectionFaxOrderman();

            faxData.ToVBACollection(cFaxData);

            Comanda comandaTmp = comanda;
            // A null comanda is replaced by a new ComandaClass that holds only the sala and the
            // table, so a fax can be sent without an existing order.
            if (comandaTmp == null)
            {
                comandaTmp = new ComandaClass();
                Due_ComandaUtils.SetSala(comandaTmp, sala);
                Due_ComandaUtils.SetTavolo(comandaTmp, tavolo);
            }

            ((_CentroProduzione)(centroProduzione)).SendFaxOrderman(ref comandaTmp, ref cFaxData);
        }
    }
}
