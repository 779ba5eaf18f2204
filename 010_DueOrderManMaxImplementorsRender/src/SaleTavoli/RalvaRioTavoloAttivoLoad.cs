/*
 * Load step for table selection. It writes one device list per room, each with a header holding
 * the room description followed by the room's tables. It adds the table button key to the device's
 * list key codes and, when configured, shows the total table count.
 */
using System.Collections;
using log4net;
using Due.Utils;
using Due.OrderMan.Core;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.SaleTavoli
{
    public sealed class RalvaRioTavoloAttivoLoad : RalvaRioSaleTavoliBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioTavoloAttivoLoad));

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            // Render sale/tavoli
            int tavoliTotali = RenderTavoli(device);

            // Visualizza informazioni aggiuntive
            if (ShowDetailedInfoOnLoad)
            {
                Display.RenderMessage(tavoliTotali, true);
            }

            device.KeyCodesForLists.Add(TAVOLO_ATTIVO_BUTTON_KEY);

            return true;
        }

        private int RenderTavoli(Due_OrderManDevice device)
        {
            int tavoliTotali = 0;

            // With no rooms, the total is 0 and no lists are written.
            Sala[] sale = DAL.GetSale(false);

            if (sale == null)
            {
                return 0;
            }

            for (int i = 0; i < sale.Length; i++)
            {
                Sala s = sale[i];
                tavoliTotali += RenderTavoliPerSala(device, s, i);
            }

            return tavoliTotali;
        }

        private int RenderTavoliPerSala(Due_OrderManDevice device, Sala s, int indexSala)
        {
            // The list is named by the room's zero-based position, and the table event handler
            // accepts any name of that shape.
            string listName = RalvaRioSalaUtils.GetCodeSala(indexSala);

            Display.ListfileOpen(listName);
            Display.SetListType(0, 0, 0, 0);
            Display.PrintOEM(base.GetLocalizedString("TablesList") + s.descrizione + '\r');

            IEnumerable tavoli = s.tavoli;

            foreach (Tavolo t in tavoli)
            {
                Display.PrintOEM(t.descrizione + '\r');
            }

            Display.ListfileClose();

            // Returns the number of tables the room reports; the caller adds these up.
            return s.tavoli.Count();
        }
    }
}
