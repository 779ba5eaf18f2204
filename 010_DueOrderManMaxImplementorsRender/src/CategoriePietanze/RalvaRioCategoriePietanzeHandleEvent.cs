/*
 * Handles selections made in the category list and the dish lists. A pick in the category list
 * sets the device's current category and re-renders the order. A pick in a dish list buffers the
 * dish and, depending on how the list was closed, commits the buffer to the order, keeps
 * collecting, or discards it. Failed checks or commits show a message and send the device back to
 * the main state with a false result. The buffer manager belongs to the handler instance and lives
 * across calls, so dishes added on one event stay pending until a later commit or flush.
 */
using System;
using System.Collections;
using zennoLia;
using Due.OrderMan;
using Due.OrderMan.DAL;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core.DAL;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using Due.OrderMan.Max.Implementors.Rendering.Comanda;
using EldaTor;
using Due.OrderMan.Max.Implementors.Rendering.MenuCard;

namespace Due.OrderMan.Max.Implementors.Rendering.CategoriePietanze
{
	public sealed class RalvaRioCategoriePietanzeHandleEvent : RalvaRioCategoriePietanzeBase
	{
		private Due_OrderManPietanzeBufferManager _pietanzeBufferManager = null;

		// Constructors
		public RalvaRioCategoriePietanzeHandleEvent()
		{
			_pietanzeBufferManager = new Due_OrderManPietanzeBufferManager();
		}
		
		public override bool Execute(Due_OrderManDevice device, string msg, System.Collections.Hashtable parameters)
		{
			base.Execute(device, msg, parameters);

			device.LastKeyCode = Due.OrderMan.Core.MelviTro.GetSingleKeyCode(parameters, -1);
			string listName = Due_HashtableUtils.SafeGet<string>(parameters, "listName", string.Empty);

			if (!listName.HasContent())
			{
				return false;
			}

			// A missing close reason counts as LIST_CLOSED_BY_END, so a plain selection commits
			// the dish.
			EldaTor.LIST_CLOSING_REASONS closeReason = Due.OrderMan.Core.MelviTro.GetCloseReason(parameters, LIST_CLOSING_REASONS.LIST_CLOSED_BY_END);
			// Missing or negative indexes end the call with false before any list is consulted;
			// the lookups below treat the index as one-based.
			Int32 index = Due_HashtableUtils.SafeGet<int>(parameters, "index", -1);

			if (index < 0)
			{
				return false;
			}

			// Torno a scegliere la categoria
            if (listName == LIST_NAME_CATEGORIE)
            {
                if (closeReason == LIST_CLOSING_REASONS.LIST_CLOSED_BY_DOWN)
                {
                    return true;
                }

                // An index past the category count yields null, which clears the current category.
                device.CategoriaPietanze = this.GetCategoriaByDeviceIndex(index);
                
                Display.ForceRendering(device, "Comanda");
            }
            else
            {
                // Dish lists are named with a category code, so any name starting with the prefix
                // is a dish list; the dish is looked up in the current category, not in the
                // category the name encodes.
                if (listName.StartsWith(CATEGORIE_CODE_PREFIX))
                {
                    // scelto pietanza
                    global::zennoLia.Pietanza pietanza = this.GetPietanzaByDeviceIndex(device, index);

                    // With no dish or no open order, pending dishes are discarded and the order is
                    // re-rendered.
                    if (pietanza == null || device.Comanda == null)
                    {
                        _pietanzeBufferManager.Flush(device);
                    }
                    else
                    {
                        bool isMenuDelGiorno = device.CategoriaPietanze.EASYORDER_isMenuDelGiorno;
                        int? idMenuDelGiorno = device.CategoriaPietanze.EASYORDER_idMenuDelGiorno;
                        // The multiplier parameter, default 1, is passed with the dish to the
                        // buffer.
                        int moltitudine = Due_HashtableUtils.SafeGet<Int32>(parameters, "multiplier", 1);

                        switch (closeReason)
                        {
                            case LIST_CLOSING_REASONS.LIST_CLOSED_BY_FUNCTION_1:
                            case LIST_CLOSING_REASONS.LIST_CLOSED_BY_END:
                            {
                                // The dish joins anything that earlier FUNCTION_2 closes left in
                                // the buffer, so all of them are committed together below.
                                _pietanzeBufferManager.Add(device, isMenuDelGiorno, idMenuDelGiorno, pietanza, moltitudine);

                                try
                                {
                                    string sResultInfo = "";

                                    string outInfo = sResultInfo;
                                    // The order is checked before committing; on failure the
                                    // buffer is left as it is and the device returns to the main
                                    // screen.
                                    bool risultato1 = device.Comanda.TestaSeOkPerStampaSuCDP(ref outInfo);

                                    if (!risultato1)
                                    {
                                        RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("VariationErrorTitle"), device.ComandaManager.GetLocalizedString("VariationErrorBody"));
                                        device.LastResumableState = "RENDER_MAIN";
                                        device.State = "RENDER_MAIN";
                                        device.ResetGuiRefreshPendingMode();

                                        return false;
                                    }
                                    else
                                    {
                                        try
                                        {
                                            // Commit may throw NonValidDataException, which gets a
                                            // fixed message, or any other exception, whose own
                                            // message is shown; both paths reset the GUI refresh
                                            // mode and return false.
                                            _pietanzeBufferManager.Commit(device);
                                        }
                                        catch (Due_OrderManPietanzeBufferManager.NonValidDataException)
                                        {
                                            RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("VariationErrorTitle"), "Non è possibile aggiungere le pietanze perché non ci sono sufficienti menu del giorno");
                                            device.LastResumableState = "RENDER_MAIN";
                                            device.State = "RENDER_MAIN";
                                            device.ResetGuiRefreshPendingMode();

                                            return false;
                                        }
                                        catch (Exception ex)
                                        {
                                            Display.MessageBox(this.GetLocalizedString("ErrorTitle"), ex.Message);
                                            device.LastResumableState = "RENDER_MAIN";
                                            device.State = "RENDER_MAIN";
                                            device.ResetGuiRefreshPendingMode();

                                            return false;
                                        }

                                        return true;
                                    }
                                }
                                catch (Due_OrderManPietanzeBufferManager.NonValidDataException ex)
                                {
                                    Display.MessageBox(this.GetLocalizedString("ErrorTitle"), ex.Message);
                                }

                                // Reached only after the outer catch has shown an error, since
                                // every other path through the try returns.
                                RalvaRioRenderingUtils.ForceRendering(device, "ComandaTotale");

                                break;
                            }
                            case LIST_CLOSING_REASONS.LIST_CLOSED_BY_FUNCTION_2:
                            {
                                // Buffers the dish without committing, so several dishes can be
                                // collected before a FUNCTION_1 or END close commits them.
                                _pietanzeBufferManager.Add(device, isMenuDelGiorno, idMenuDelGiorno, pietanza, moltitudine);
                                break;
                            }
                            case LIST_CLOSING_REASONS.LIST_CLOSED_BY_DOWN:
                            {
                                _pietanzeBufferManager.Flush(device);

                                return true;
                            }
                        }
                    }

                    // Reached after FUNCTION_2, after an unhandled close reason, after the outer
                    // catch, and when no dish or order was found.
                    Display.ForceRendering(device, "Comanda");
                }
                else
                {
                    // Any other list name is reported as handled only when no category is
                    // selected.
                    if (device.CategoriaPietanze != null)
                    {
                        return false;
                    }
                }
            }

            return true;
        }
    }
}
