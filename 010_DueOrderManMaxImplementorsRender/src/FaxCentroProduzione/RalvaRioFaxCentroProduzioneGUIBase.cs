/*
 * Keeps the selection state of a fax production-centre screen in each device's PropertyBag under
 * fixed string keys: a room (sala), a table (tavolo) within that room, and a production centre.
 * Setting the room always clears the table, so the room has to be chosen before the table. Setting
 * the table from a list index looks it up in the current room, and if nothing is found the room is
 * cleared as well. The component class only passes its configuration to its base.
 */
using Due.OrderMan.Max.Implementors.Rendering.FaxRiga;
using Due.OrderMan.Max.Implementors.Rendering.SaleTavoli;
using Due.OrderMan.Max.Implementors.Rendering.CentriProduzione;
using log4net;
using Due.OrderMan.Core;
using Due.Sys;
using Due.Utils;
using Due.OrderMan.Core.Entities;

namespace Due.OrderMan.Max.Implementors.Rendering.FaxCentroProduzione
{
    public abstract class RalvaRioFaxCentroProduzioneGUIBase : RalvaRioFaxRigaCommandBase
    {
        protected RalvaRioFaxCentroProduzioneGUIBase()
        {
        }
        
        #region Constants
        /// <summary>
        /// Derived screens get three consecutive button keys: 147, 148 and 149.
        /// </summary>
        protected const int BUTTON_1_KEY = 147;
        protected const int BUTTON_CENTRO_PRODUZIONE_KEY = BUTTON_1_KEY + 1;
        protected const int BUTTON_BACK_TO_OPZIONI_KEY = BUTTON_1_KEY + 2;
        #endregion Constants

        #region Shared properties

        public static zennoLia.Tavolo GetTavolo1(Due_OrderManDevice device)
        {
            return (zennoLia.Tavolo)device.PropertyBag["FaxCentroProduzione_Tavolo_1"];
        }

        public static void SetTavolo1(int index, Due_OrderManDevice device)
        {
            // The index is looked up in the room currently stored for the device, so SetSala1 must
            // have run first.
            zennoLia.Tavolo t = RalvaRioTavoloUtils.GetTavoloByDeviceListIndex(GetSala1(device), index);
            SetTavolo1(device, t);
            if (t == null)
            {
                // When no table is found, the room is cleared too; SetSala1 then stores null for
                // the table again.
                SetSala1(device, null);
            }
        }

        public static void SetTavolo1(Due_OrderManDevice device, zennoLia.Tavolo t)
        {
            device.PropertyBag["FaxCentroProduzione_Tavolo_1"] = t;
        }

        public static zennoLia.Sala GetSala1(Due_OrderManDevice device)
        {
            return (zennoLia.Sala)device.PropertyBag["FaxCentroProduzione_Sala_1"];
        }

        public static void SetSala1(Due_OrderManDevice device, zennoLia.Sala s)
        {
            device.PropertyBag["FaxCentroProduzione_Sala_1"] = s;
            // Any change of room drops the previous table, including setting the same room again.
            SetTavolo1(device, (zennoLia.Tavolo)null);
        }

        public static zennoLia.CentroProduzione GetCentroProduzione(Due_OrderManDevice device)
        {
            return (zennoLia.CentroProduzione)device.PropertyBag["FaxCentroProduzione_CentroProduzione"];
        }

        public static void SetCentroProduzione(Due_OrderManDevice device, zennoLia.CentroProduzione s)
        {
            device.PropertyBag["FaxCentroProduzione_CentroProduzione"] = s;
        }

        public void SetCentroProduzione(Due_OrderManDevice device, int index)
        {
            // Uses the instance's CentroProduzioneManager, which is why this overload is an
            // instance method while the other accessors are static.
            zennoLia.CentroProduzione cp = RalvaRioCentroProduzioneUtils.GetCentroProduzioneByDeviceListIndex(CentroProduzioneManager, index);
            SetCentroProduzione(device, cp);
        }
        #endregion Shared properties
    }

    public class RalvaRioFaxCentroProduzioneGUIComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioFaxCentroProduzioneGUIComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }
}
