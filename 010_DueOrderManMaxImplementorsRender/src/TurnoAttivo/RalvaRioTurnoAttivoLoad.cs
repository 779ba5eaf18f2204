/*
 * Load step for the active round feature. It writes list file "trni" with a title line followed by
 * one line per round name, each ended by '\r'. It then registers the rounds button key for lists
 * and always returns true.
 */
using Due.OrderMan.Core;
using log4net;
using System.Collections;

namespace Due.OrderMan.Max.Implementors.Rendering.TurnoAttivo
{
    public sealed class RalvaRioTurnoAttivoLoad : RalvaRioTurnoAttivoBase
	{
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioTurnoAttivoLoad));

		public RalvaRioTurnoAttivoLoad()
        {
        }

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            Display.ListfileOpen(LIST_NAME_TURNI);
                        
            Display.SetListType(0, 0, 0, 0);

            // The title occupies the first row, before the rounds.
            Display.PrintOEM(GetLocalizedString("Title") + '\r');

            foreach (Turni.RalvaRioTurno turno in TurniManager.Turni)
            {
                Display.PrintOEM(turno.Name + '\r');
            }

            Display.ListfileClose();

            // Added on every load, as in the other load commands.
            device.KeyCodesForLists.Add(TURNI_BUTTON_KEY);

            return true;
        }
    }
}
