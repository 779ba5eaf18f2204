/*
 * Static command handlers that are bound to device commands by attribute. Each one checks the
 * device and asks RalvaRioMenuCardUtils.CanExecute whether it may run, then reads or changes the
 * device's comanda through the DAL and ComandaManager, and drives the display. Manager references
 * are fetched lazily from the managers pool and cached in static fields that every call shares.
 * Most handlers end by writing the same string to device.State and LastResumableState, and that
 * string picks the next screen in the device's flow. Handlers that open a list set
 * IsListOpenedOnDisplay, show a list file by code, then hand input back to the device.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using Due.EasyPos;
using Due.Data;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.DAL;
using Due.OrderMan.Max.Implementors.Rendering.CategoriePietanze;
using Due.OrderMan.Max.Implementors.Rendering.Variazioni;
using Due.VisualBasic;
using zennoLia;

namespace Due.OrderMan.Max.Implementors.Rendering.MenuCard
{
    /// <summary>
    /// Holds only static members, so every device shares the cached managers below, and each
    /// command receives its device as a parameter.
    /// </summary>
    public class RalvaRioMenuCardCommandsProvider
    {

        /// <summary>
        /// One logger for all handlers; per-device warnings go through Due_OrderManDeviceLogUtils
        /// instead.
        /// </summary>
        private static readonly log4net.ILog _log = log4net.LogManager.GetLogger(typeof(RalvaRioMenuCardCommandsProvider));

        /// <summary>
        /// Caches for the properties below. Each is null until its property is first read, then
        /// reused; nothing in this class resets them.
        /// </summary>
        private static Due_OrderManDAL _lazyDAL;
        private static RalvaRioDisplayDriver _lazyDisplay;
        private static RalvaRioChannelDriver _lazyChannel;
        private static Due_OrderManComandaManager _lazyComandaManager;

        private static Due_OrderManManagerMax _lazyOrderManManagerMax;
        /// <summary>
        /// Gives access to the component registry; handlers look up the "VariazioniGesture" and
        /// "CategoriePietanze" entries and cast their Loader to reach list-code lookups.
        /// </summary>
        public static Due_OrderManManagerMax OrderManManagerMax
        {
            get
            {
                // Only a null cache triggers a lookup, so if the pool returns null, the next read
                // asks the pool again.
                if (_lazyOrderManManagerMax == null)
                {
                    _lazyOrderManManagerMax = Sys.Due_ManagersPool.GetManager<Due_OrderManManagerMax>();
                }
                return _lazyOrderManManagerMax;
            }
        }

        /// <summary>
        /// Data access used for table/comanda validation, lookups of categories, dishes and
        /// variations, and row edits.
        /// </summary>
        public static Due_OrderManDAL DAL
        {
            get
            {
                if (_lazyDAL == null)
                {
                    _lazyDAL = Sys.Due_ManagersPool.GetManager<Due_OrderManDAL>();
                }
                return _lazyDAL;
            }
        }

        /// <summary>
        /// Display driver used for list files, message boxes, forced rendering and re-enabling
        /// input.
        /// </summary>
        public static RalvaRioDisplayDriver Display
        {
            get
            {
                if (_lazyDisplay == null)
                {
                    _lazyDisplay = Sys.Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
                }
                return _lazyDisplay;
            }
        }

        /// <summary>
        /// Lazily fetched from the pool like the other drivers.
        /// </summary>
        public static RalvaRioChannelDriver Channel
        {
            get
            {
                if (_lazyChannel == null)
                {
                    _lazyChannel = Sys.Due_ManagersPool.GetManager<RalvaRioChannelDriver>();
                }
                return _lazyChannel;
            }
        }

        /// <summary>
        /// Supplies localized strings, the security manager, adding dishes, printing and the
        /// flattened item count of a comanda.
        /// </summary>
        public static Due_OrderManComandaManager ComandaManager
        {
            get
            {
                if (_lazyComandaManager == null)
                {
                    _lazyComandaManager = Sys.Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
                }
                return _lazyComandaManager;
            }
        }

        #region Comandi

        /// <summary>
        /// Opens the dish category list, which has the fixed list code "cate", and leaves the
        /// device waiting for the user's pick.
        /// </summary>
        [Due_OrderManDeviceCommand("OpenListaCategorie_Name", "OpenListaCategorie_Description")]
        public static void OpenListaCategorie(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (device is null)
                return;

            // On a refused check it returns quietly, leaving state and input as they were.
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "OpenListaCategorie"))
                return;

            // Marks that a list is on screen; StampaComanda clears this flag when it is refused.
            device.IsListOpenedOnDisplay = true;
            Display.ListfileShow("cate", 1, 0, "");
            // Hands input back to the device so that it can act on the list just shown.
            Display.DeviceWaitsForInput(device, true);
        }

        /// <summary>
        /// Opens the variation choices for the dish on the selected comanda row. How many variation
        /// categories the dish's category has decides whether the user first picks a category or
        /// goes straight to the variations.
        /// </summary>
        [Due_OrderManDeviceCommand("OpenListaCategorieVariazioniPietanzaCorrente_Name", "OpenListaCategorieVariazioniPietanzaCorrente_Description")]
        public static void OpenListaCategorieVariazioniPietanzaCorrente(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (device is null)
                return;

            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "OpenListaCategorieVariazioniPietanzaCorrente"))
                return;

            // Needs both a valid table comanda and a selected RigaComanda; anything else falls
            // through to the message box at the end.
            if (DAL.HasValidTavoloComanda(device))
            {
                // The type test alone already excludes null; the "is object" test repeats that
                // check.
                if (device.ComandaSelectedItem is object
                    &&
                    device.ComandaSelectedItem is RigaComanda)
                {
                    RigaComanda rigaComanda = device.ComandaSelectedItem as RigaComanda;

                    Categoria catPietanza = DAL.GetCategoriaPietanza(rigaComanda);
                    // A direct cast, so a component registered under this key with another type
                    // throws InvalidCastException.
                    RalvaRioVariazioniGestureComponent comp = (RalvaRioVariazioniGestureComponent)OrderManManagerMax.Components["VariazioniGesture"];
                    RalvaRioVariazioniBase loader = (RalvaRioVariazioniBase)comp.Loader;
                    // Its length drives the switch below, and its order defines the
                    // variation-category index used by the loader.
                    categoriaVariazioni[] categorieVariazioni = DAL.GetCategorieVariazioni(catPietanza);

                    // Example: 0 categories returns to main with no message; 1 category skips the
                    // category list and opens variation list (idxCategoriaPietanze, 0); 3
                    // categories shows the category list so the user chooses first.
                    switch (categorieVariazioni.Length)
                    {
                        // Nothing to choose, so it goes back to the main screen without a message
                        // box.
                        case 0:
                            device.State = "RENDER_MAIN";
                            device.LastResumableState = "RENDER_MAIN";
                            return;
                        case 1:
                            // Records the only category as selected, which
                            // OpenCategoriaVariazioniPietanzaCorrente also does for a chosen one.
                            device.CategoriaVariazioniSelectedItem = categorieVariazioni[0];

                            // Determiniamo l'indice di categoria pietanze
                            byte idxCategoriaPietanze = loader.GetIndexCategoriaPietanze(catPietanza);

                            // Vestiamo il volatile con la categoria variazioni selezionata (l'unica)
                            byte idxCategoriaVariazioni = 0;

                            // The pair of indexes, not ids, identifies the list file to show.
                            string codeListaVariazioni = loader.GetCodeListaVariazioniPerCategoriaVariazioniPerCategoriaPietanze(idxCategoriaPietanze, idxCategoriaVariazioni);
                            device.IsListOpenedOnDisplay = true;
                            Display.ListfileShow(codeListaVariazioni, 1, 0, "");
                            Display.DeviceWaitsForInput(device, true);
                            break;
                        default:
                            string codeListaCategorieVariazioni = loader.GetCodeListaCategorieVariazioniPerCategoriaPietanze(catPietanza);
                            device.IsListOpenedOnDisplay = true;
                            Display.ListfileShow(codeListaCategorieVariazioni, 1, 0, "");
                            Display.DeviceWaitsForInput(device, true);
                            break;
                    }
                    // Skips the fallback message below once a branch has handled the request.
                    return;
                }
            }

            // Reached when there is no valid table comanda or the selection is not a RigaComanda;
            // after the message, input is re-enabled and the device returns to main.
            Display.MessageBox(ComandaManager.GetLocalizedString("CannotOpenListaCategorieVariazioniPietanzaCorrenteTitle"),
                ComandaManager.GetLocalizedString("CannotOpenListaCategorieVariazioniPietanzaCorrenteMessage"));

            Display.DeviceWaitsForInput(device, true);

            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";
        }

        /// <summary>
        /// Opens the variation list of one variation category, given by id as a string, for the
        /// dish on the selected row. Typically it follows the category list opened by the previous
        /// command.
        /// </summary>
        [Due_OrderManDeviceCommand("OpenCategoriaVariazioniPietanzaCorrente_Name", "OpenCategoriaVariazioniPietanzaCorrente_Description")]
        public static void OpenCategoriaVariazioniPietanzaCorrente(Due_OrderManDevice device, RalvaRioCommandBase caller, string idCategoriaVariazioniStr)
        {
            if (device is null)
                return;

            // Unlike most handlers, a refusal here is shown to the user, with the requested id
            // formatted into the message.
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "OpenCategoriaVariazioniPietanzaCorrente"))
            {
                Display.MessageBox(
                    ComandaManager.GetLocalizedString("PermissionDeniedOpenCategoriaVariazioniPietanzaCorrenteTitle"),
                    string.Format(ComandaManager.GetLocalizedString("PermissionDeniedOpenCategoriaVariazioniPietanzaCorrenteMessage"), idCategoriaVariazioniStr));

                Display.DeviceWaitsForInput(device, true);
                return;
            }

            if (DAL.HasValidTavoloComanda(device))
            {
                // The numeric test guards the int.Parse below; a non-numeric id falls through to
                // the "cannot open" message.
                if (device.ComandaSelectedItem is object
                    &&
                    device.ComandaSelectedItem is RigaComanda
                    &&
                    Due.Utils.Due_MathUtils.IsNumeric(idCategoriaVariazioniStr))
                {
                    RigaComanda rigaComanda = device.ComandaSelectedItem as RigaComanda;

                    Categoria catPietanza = DAL.GetCategoriaPietanza(rigaComanda);
                    int idCategoriaVariazioni = int.Parse(idCategoriaVariazioniStr);
                    categoriaVariazioni catVariazioni = DAL.GetCategoriaVariazioni(idCategoriaVariazioni);
                    // Two conditions: the id must name an existing variation category, and that
                    // category must belong to the dish's category. Either failure returns to main
                    // silently.
                    if (catVariazioni is null || !DAL.HasCategoriaVariazioni(catPietanza, catVariazioni))
                    {
                        device.State = "RENDER_MAIN";
                        device.LastResumableState = "RENDER_MAIN";
                        return;
                    }

                    // Same component lookup and cast as in
                    // OpenListaCategorieVariazioniPietanzaCorrente.
                    RalvaRioVariazioniGestureComponent comp = (RalvaRioVariazioniGestureComponent)OrderManManagerMax.Components["VariazioniGesture"];
                    RalvaRioVariazioniBase loader = (RalvaRioVariazioniBase)comp.Loader;

                    // Stored on the device before the list is shown, so later variation commands
                    // can see which category was picked.
                    device.CategoriaVariazioniSelectedItem = catVariazioni;

                    // Determiniamo l'indice di categoria pietanze
                    byte idxCategoriaPietanze = loader.GetIndexCategoriaPietanze(catPietanza);

                    // Otteniamo tutte le categorie variazioni assegnate alla categoria pietanze in questione
                    categoriaVariazioni[] categorieVariazioni = DAL.GetCategorieVariazioni(catPietanza);

                    // Determiniamo invece l'indice della categoria variazioni selezionata
                    byte idxCategoriaVariazioni = 0;
                    bool categoriaVariazioniScelta = false;
                    // The index is the position of the id in the array from
                    // GetCategorieVariazioni. Example: ids [7, 12, 30] with id 12 requested stops
                    // with idxCategoriaVariazioni = 1.
                    foreach (var catv in categorieVariazioni)
                    {
                        if (catv.id == idCategoriaVariazioni)
                        {
                            categoriaVariazioniScelta = true;
                            break;
                        }
                        idxCategoriaVariazioni++;
                    }
                    // An id that passed HasCategoriaVariazioni but is missing from the array
                    // returns to main without showing a list.
                    if (!categoriaVariazioniScelta)
                    {
                        device.State = "RENDER_MAIN";
                        device.LastResumableState = "RENDER_MAIN";
                        return;
                    }

                    // La lista finale da richiedere quindi sarà quella identificata dagli indici di categoria pietanze e di categoria variazioni
                    string codeListaVariazioni = loader.GetCodeListaVariazioniPerCategoriaVariazioniPerCategoriaPietanze(idxCategoriaPietanze, idxCategoriaVariazioni);
                    // Same list-opening sequence as the other list commands.
                    device.IsListOpenedOnDisplay = true;
                    Display.ListfileShow(codeListaVariazioni, 1, 0, "");
                    Display.DeviceWaitsForInput(device, true);
                    return;
                }
            }

            // Fallback for no valid table comanda, no RigaComanda selected, or a non-numeric id;
            // the raw id string goes into the message.
            Display.MessageBox(ComandaManager.GetLocalizedString("CannotOpenCategoriaVariazioniPietanzaCorrenteTitle"),
                string.Format(ComandaManager.GetLocalizedString("CannotOpenCategoriaVariazioniPietanzaCorrenteMessage"), idCategoriaVariazioniStr));

            Display.DeviceWaitsForInput(device, true);

            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";
        }

        /// <summary>
        /// Selects a dish category by id, re-renders the comanda, and opens that category's dish
        /// list.
        /// </summary>
        [Due_OrderManDeviceCommand("OpenCategoria_Name", "OpenCategoria_Description")]
        public static void OpenCategoria(Due_OrderManDevice device, RalvaRioCommandBase caller, string idCategoriaStr)
        {
            if (device is null)
                return;

            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "OpenCategoria"))
                return;

            // The category's position in this array, not its id, is what GetCodeCategoria takes.
            Categoria[] categorie = DAL.Categorie;
            int idx = -1;
            bool found = false;
            // The match is a string comparison against idCategoria.ToString(), so "8" matches id 8
            // while "08" or " 8" never match.
            foreach (Categoria categoriaPietanza in categorie)
            {
                // Incremented before the test, so idx is the 0-based position of the match.
                // Example: ids [3, 8, 11] with "8" gives idx 1.
                idx++;

                if (categoriaPietanza.idCategoria.ToString() == idCategoriaStr)
                {
                    // Sets the device's current category and forces a "Comanda" render before the
                    // list opens.
                    device.CategoriaPietanze = categoriaPietanza;
                    Display.ForceRendering(device, "Comanda");
                    found = true;
                    break;
                }

            }

            // An unknown id returns with no message and no change of state.
            if (!found)
                return;

            // Ottiene il component per calcolare il codice di categoria
            RalvaRioCategoriePietanzeBase loader = (RalvaRioCategoriePietanzeBase)OrderManManagerMax.Components["CategoriePietanze"].Loader;

            // Turns the position into the list file code to show.
            string categoriaCode = loader.GetCodeCategoria(idx);

            device.IsListOpenedOnDisplay = true;
            Display.ListfileShow(categoriaCode, 1, 0, "");
            Display.DeviceWaitsForInput(device, true);
        }

        /// <summary>
        /// Sets the turn of the selected comanda row from a numeric string, then returns to the
        /// main screen.
        /// </summary>
        [Due_OrderManDeviceCommand("SetTurno_Name", "SetTurno_Description")]
        public static void SetTurno(Due_OrderManDevice device, RalvaRioCommandBase caller, string turnoStr)
        {
            if (device is object)
            {
                if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "SetTurno"))
                    return;

                int turno;
                // A non-numeric turnoStr changes nothing, but the state still resets to main
                // below.
                if (int.TryParse(turnoStr, out turno))
                {
                    RigaComanda riga = null;
                    // The "as" cast leaves riga null when the selected item is not a RigaComanda,
                    // so nothing is changed.
                    if (device.ComandaSelectedItem is object)
                    {
                        riga = device.ComandaSelectedItem as RigaComanda;
                    }
                    if (riga is object)
                    {
                        // Rows already printed at least once need the "ModificaRigaStampata"
                        // permission of the device's user; without it a message is shown and
                        // nothing changes.
                        if (riga.StampataAlmenoUnaVolta)
                        {
                            bool permission = ComandaManager.SecurityManager.CheckUserPermission("ModificaRigaStampata", device.User.ID);
                            if (!permission)
                            {
                                Display.MessageBox(ComandaManager.GetLocalizedString("PermissionErrorTitle"),
                                    ComandaManager.GetLocalizedString("PermissionErrorBody"));

                                device.State = "RENDER_MAIN";
                                device.LastResumableState = "RENDER_MAIN";
                                return;
                            }
                        }

                        // The DAL applies the new turn to the row for this device.
                        DAL.SetTurno(device, riga, turno);
                    }
                }
            }

            // Every path that passes the permission check ends here on the main screen.
            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";
        }

        /// <summary>
        /// Sets the famiglia of the selected comanda row from a numeric string; on an unparsable
        /// value or a non-row selection it only returns to main.
        /// </summary>
        [Due_OrderManDeviceCommand("SetFamigliaRigaSelezionata_Name", "SetFamigliaRigaSelezionata_Description")]
        public static void SetFamigliaRigaSelezionata(Due_OrderManDevice device, RalvaRioCommandBase caller, string famigliaStr)
        {
            if (device is object)
            {
                if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "SetFamigliaRigaSelezionata"))
                    return;

                int famiglia;
                if (int.TryParse(famigliaStr, out famiglia))
                {
                    // The "as" cast yields null for a missing or non-RigaComanda selection, which
                    // skips the update.
                    RigaComanda riga = device.ComandaSelectedItem as RigaComanda;
                    if (riga is object)
                    {
                        DAL.SetFamiglia(device, riga, famiglia);
                    }
                }
            }

            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";
        }

        /// <summary>
        /// Opens the list file "lfrp" so that a famiglia can be picked for the selected row.
        /// </summary>
        [Due_OrderManDeviceCommand("ApriListaSelezioneFamigliaRaggruppamentoPietanza_Name", "ApriListaSelezioneFamigliaRaggruppamentoPietanza_Description")]
        public static void ApriListaSelezioneFamigliaRaggruppamentoPietanza(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (device is null)
                return;

            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "ApriListaSelezioneFamigliaRaggruppamentoPietanza"))
                return;

            if (DAL.HasValidTavoloComanda(device))
            {
                if (device.ComandaSelectedItem is object
                    &&
                    device.ComandaSelectedItem is RigaComanda)
                {
                    // The list waits for an action while the resumable state points back to the
                    // main screen; if the preconditions fail, state is left untouched.
                    device.State = "WAITING_ACTION_ON_LIST";
                    device.LastResumableState = "WAITING_ACTION_ON_MAIN";
                    device.IsListOpenedOnDisplay = true;
                    Display.ListfileShow("lfrp", 1, 0, "");
                    Display.DeviceWaitsForInput(device, true);
                }
            }
        }

        /// <summary>
        /// Sets the device's active famiglia, which AddPietanza and AddPietanzaOrVariazione pass
        /// along when they add new rows; an unparsable value keeps the old one.
        /// </summary>
        [Due_OrderManDeviceCommand("SetFamigliaDefault_Name", "SetFamigliaDefault_Description")]
        public static void SetFamigliaDefault(Due_OrderManDevice device, RalvaRioCommandBase caller, string famigliaStr)
        {
            if (device is object)
            {
                if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "SetFamigliaDefault"))
                    return;

                int famiglia;
                if (int.TryParse(famigliaStr, out famiglia))
                {
                    device.FamigliaComandaAttiva = famiglia;
                }
            }

            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";
        }

        /// <summary>
        /// Adds the dish with the given code to the comanda of the device's table, repeated by the
        /// multiplier, then returns to the main screen.
        /// </summary>
        [Due_OrderManDeviceCommand("AddPietanza_Name", "AddPietanza_Description")]
        public static void AddPietanza(Due_OrderManDevice device, RalvaRioCommandBase caller, string codicePietanza, string multiplierStr)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "AddPietanza"))
                return;

            if (DAL.HasValidTavoloComanda(device))
            {
                int multiplier;
                // A missing or non-numeric multiplier means 1. Example: "3" gives 3 and "abc"
                // gives 1.
                if (!int.TryParse(multiplierStr, out multiplier))
                {
                    multiplier = 1;
                }

                // The code is passed by ref, so the value logged below is whatever this call left
                // in codicePietanza.
                Pietanza pietanza = DAL.Listino.GetPietanzaByCodice(ref codicePietanza);
                if (pietanza is null)
                {
                    _log.Warn($"Cannot find dish with code {codicePietanza}");
                }
                else
                {
                    bool forceNew = false;
                    string msg = "";
                    // The comanda must pass this check before anything is added; otherwise an
                    // error message is shown and the GUI refresh mode is reset.
                    if (device.Comanda.TestaSeOkPerStampaSuCDP(ref msg))
                    {

                        try
                        {
                            // The new row takes the device's active turn and famiglia and is
                            // attributed to the device user; the third argument is null here.
                            ComandaManager.AddNewPietanza(device, forceNew, null, pietanza, multiplier, device.TurnoAttivo, device.FamigliaComandaAttiva, device.User);

                            // The comanda window is resized to the item count taken from the
                            // flattened comanda, then the total is re-rendered.
                            int itemsCount = ComandaManager.GetComandaItemsCountFromFlattenRepresentation(device.Comanda);
                            device.UpdateComandaWindow(itemsCount);

                            /* Refresh comanda. */
                            RalvaRioRenderingUtils.ForceRendering(device, "ComandaTotale");
                        }
                        catch (Exception ex)
                        {
                            // Any exception is logged against the device, and the state still
                            // resets to main below.
                            Due_OrderManDeviceLogUtils.Warn(_log, device, ex.Message);
                        }
                    }
                    else
                    {
                        RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("VariationErrorTitle"), device.ComandaManager.GetLocalizedString("VariationErrorBody"));
                        device.LastResumableState = "RENDER_MAIN";
                        device.State = "RENDER_MAIN";
                        device.ResetGuiRefreshPendingMode();
                    }
                }
            }
            // Ends every path past the permission check on the main screen, including the branches
            // that already set it.
            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";
        }

        /// <summary>
        /// Like AddPietanza, but a code that matches no dish is tried as a variation, which is then
        /// applied to the selected comanda row. It checks the same "AddPietanza" permission key.
        /// </summary>
        [Due_OrderManDeviceCommand("AddPietanza_Name", "AddPietanza_Description")]
        public static void AddPietanzaOrVariazione(Due_OrderManDevice device, RalvaRioCommandBase caller, string codicePietanza, string multiplierStr)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "AddPietanza"))
                return;

            if (DAL.HasValidTavoloComanda(device))
            {
                int multiplier;
                if (!int.TryParse(multiplierStr, out multiplier))
                {
                    multiplier = 1;
                }

                Pietanza pietanza = DAL.Listino.GetPietanzaByCodice(ref codicePietanza);
                if (pietanza is null)
                {
                    // The same code string is looked up as a variation only after the dish lookup
                    // fails.
                    Variazione variazione = DAL.Listino.GetVariazioneByCodice(ref codicePietanza);
                    if (variazione is null)
                    {
                        _log.Warn($"Cannot find dish or variation with code {codicePietanza}");
                    }
                    else if (device.ComandaSelectedItem is null)
                    {
                        _log.Warn($"Cannot add variation '{variazione.descrizione}' with code '{codicePietanza}' because no dish has been selected");
                    }
                    else if (device.ComandaSelectedItem is RigaComanda)
                    {
                        // The variation goes onto the selected row with quantity 1; nothing here
                        // uses the multiplier.
                        RigaComanda riga = device.ComandaSelectedItem as RigaComanda;
                        
                        /* Step(1): Up or Standard versions */
                        if ((variazione.AttivaAggiunta && !variazione.AttivaDiminuzione) || (variazione.AttivaAggiunta && variazione.AttivaDiminuzione) || (!variazione.AttivaAggiunta && !variazione.AttivaDiminuzione))
                        {
                            try
                            {
                                // Only Due_OrderManException is caught and logged; other exception
                                // types leave the handler.
                                DAL.AddVariazione(device, riga, variazione, kTipoVariazione.kTipoVariazione_Up, 1);
                            }
                            catch (Core.Due_OrderManException ex)
                            {
                                _log.Warn(ex.Message);
                            }
                        }

                        /* Step(2): Down version */
                        if (!variazione.AttivaAggiunta && variazione.AttivaDiminuzione)
                        {
                            try
                            {
                                // Reached only for variations that have just AttivaDiminuzione
                                // set.
                                DAL.AddVariazione(device, riga, variazione, kTipoVariazione.kTipoVariazione_Down, 1);
                            }
                            catch (Core.Due_OrderManException ex)
                            {
                                _log.Warn(ex.Message);
                            }
                        }
                        /* Refresh comanda. */
                        int itemsCount = ComandaManager.GetComandaItemsCountFromFlattenRepresentation(device.Comanda);
                        // The window is resized even when adding the variation threw and was
                        // logged.
                        device.UpdateComandaWindow(itemsCount);
                    }
                    else
                    {
                        _log.Warn($"Cannot add variation '{variazione.descrizione}' with code '{codicePietanza}' because the selected item is not a dish");
                    }
                }
                else
                {
                    // The dish path is the same as in AddPietanza.
                    bool forceNew = false;
                    string msg = "";
                    if (device.Comanda.TestaSeOkPerStampaSuCDP(ref msg))
                    {
                        try
                        {
                            ComandaManager.AddNewPietanza(device, forceNew, null, pietanza, multiplier, device.TurnoAttivo, device.FamigliaComandaAttiva, device.User);

                            int itemsCount = ComandaManager.GetComandaItemsCountFromFlattenRepresentation(device.Comanda);
                            device.UpdateComandaWindow(itemsCount);

                            /* Refresh comanda. */
                            RalvaRioRenderingUtils.ForceRendering(device, "ComandaTotale");
                        }
                        catch (Exception ex)
                        {
                            Due_OrderManDeviceLogUtils.Warn(_log, device, ex.Message);
                        }
                    }
                    else
                    {
                        RalvaRioMenuCardUtils.Display.MessageBox(device.ComandaManager.GetLocalizedString("VariationErrorTitle"), device.ComandaManager.GetLocalizedString("VariationErrorBody"));
                        device.LastResumableState = "RENDER_MAIN";
                        device.State = "RENDER_MAIN";
                        device.ResetGuiRefreshPendingMode();
                    }
                }
            }
            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";
        }

        /// <summary>
        /// Adds a variation by code, with a type string, to the dish on the selected row, after the
        /// DAL confirms it is allowed for that row.
        /// </summary>
        [Due_OrderManDeviceCommand("AddVariazioneToPietanzaCorrente_Name", "AddVariazioneToPietanzaCorrente_Description")]
        public static void AddVariazioneToPietanzaCorrente(Due_OrderManDevice device, RalvaRioCommandBase caller, string codiceVariazione, string tipoVariazione)
        {
            // A refusal shows a message naming the code and re-enables input without changing
            // state.
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "AddVariazioneToPietanzaCorrente"))
            {
                Display.MessageBox(
                    ComandaManager.GetLocalizedString("AddVariazionePermissionDeniedTitle"),
                    string.Format(ComandaManager.GetLocalizedString("AddVariazionePermissionDeniedMessage"), codiceVariazione));

                Display.DeviceWaitsForInput(device, true);
                return;
            }

            if (DAL.HasValidTavoloComanda(device))
            {
                if (device.ComandaSelectedItem is object
                    &&
                    device.ComandaSelectedItem is RigaComanda)
                {
                    try
                    {
                        RigaComanda rigaComanda = device.ComandaSelectedItem as RigaComanda;
                        // A variation the DAL rejects for this row gets a message, input is
                        // re-enabled, the total is re-rendered, and it returns without touching
                        // state.
                        if (DAL.CanAddVariazione(rigaComanda, codiceVariazione))
                        {
                            // This overload takes the code and type as strings, unlike the
                            // Variazione object and kTipoVariazione used in
                            // AddPietanzaOrVariazione.
                            DAL.AddVariazione(device, rigaComanda, codiceVariazione, tipoVariazione);
                            int itemsCount = ComandaManager.GetComandaItemsCountFromFlattenRepresentation(device.Comanda);
                            device.UpdateComandaWindow(itemsCount);
                        }
                        else
                        {
                            Display.MessageBox(
                                ComandaManager.GetLocalizedString("CannotAddVariazioneTitle"),
                                string.Format(ComandaManager.GetLocalizedString("CannotAddVariazioneMessage"), codiceVariazione));
                            Display.DeviceWaitsForInput(device, true);
                            RalvaRioRenderingUtils.ForceRendering(device, "ComandaTotale");
                            return;
                        }
                    }
                    catch (Core.Due_OrderManException ex)
                    {
                        // A Due_OrderManException is logged and control falls through to the
                        // re-render and the main state.
                        Due_OrderManDeviceLogUtils.Warn(_log, device, ex.Message);
                    }
                }
            }

            // Also runs when there is no valid table comanda or no row is selected.
            RalvaRioRenderingUtils.ForceRendering(device, "ComandaTotale");

            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";

        }

        /// <summary>
        /// Moves the table's preordered dishes into the comanda, then deletes them from the table.
        /// </summary>
        [Due_OrderManDeviceCommand("AddPietanzePreordinate_Name", "AddPietanzePreordinate_Description")]
        public static void AddPietanzePreordinate(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "AddPietanzePreordinate"))
                return;

            if (DAL.HasValidTavoloComanda(device))
            {
                Tavolo tavolo = Due_ComandaUtils.GetTavolo(device.Comanda);
                List<Due_OrderManPreorderedDishInfo> preorderedDishes = Due_OrderManTavoloUtils.GetPreorderedDishes(tavolo);
                // A null or empty preorder list is only logged; the state still resets to main.
                if (preorderedDishes is null || preorderedDishes.Count == 0)
                {
                    _log.Warn("No preordered dishes for table " + Due_OrderManTavoloUtils.GetId(tavolo));
                }
                else
                {
                    try
                    {
                        ComandaManager.AddPreorderedDishes(device, preorderedDishes, device.User);
                        // Runs only if the add succeeded, so a failed add leaves the preorder on
                        // the table for another try.
                        Due_OrderManTavoloUtils.DeletePreorderedDishes(tavolo);
                    }
                    catch (Exception ex)
                    {
                        // The device-level log records the table id and the logger records the
                        // exception itself.
                        Due_OrderManDeviceLogUtils.Error(_log, device, $"Si è verificato un errore durante l'aggiunta del preordine alla comanda del tavolo {Due_OrderManTavoloUtils.GetId(tavolo)}");
                        _log.Error(ex);
                    }
                    finally
                    {
                        // Runs on success and on failure so that the window and total show what
                        // was actually added.
                        int itemsCount = ComandaManager.GetComandaItemsCountFromFlattenRepresentation(device.Comanda);
                        device.UpdateComandaWindow(itemsCount);
                        RalvaRioRenderingUtils.ForceRendering(device, "ComandaTotale");
                    }
                }
            }

            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";
        }

        /// <summary>
        /// Prints the comanda, unless the storage check is enabled and finds problems, in which
        /// case it moves to the storage-problems screen.
        /// </summary>
        [Due_OrderManDeviceCommand("StampaComanda_Name", "StampaComanda_Description")]
        public static void StampaComanda(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "StampaComanda"))
            {
                // A refused print closes the list flag and re-enables input without changing
                // state.
                _log.Warn("Attempt to print when not ready. Re-enabling user input");
                device.IsListOpenedOnDisplay = false;
                Display.DeviceWaitsForInput(device, true);
                return;
            }

            if (DAL.HasValidTavoloComanda(device))
            {
                // Builds one storage preview entry per dish in the comanda; see
                // PreviewStateForTransactions.
                Due_OrderManStatiAggiuntaPietanzeList storageProblems = PreviewStateForTransactions(device);

                // Both must hold; when CheckStorage is off, a comanda with problems is printed
                // anyway.
                if (storageProblems.HasProblems
                    &&
                    Due.Utils.Due_SettingsUtils.GetSimpleSetting<bool>(Due.Windows.Forms.Due_SettingsHandler.CurrentSettingsForManagers, "CheckStorage"))
                {
                    /* Redirecting to fallout-resolution GUI */
                    device.PropertyBag["StorageProblems"] = storageProblems;
                    // The problem list is left in the PropertyBag under "StorageProblems" for the
                    // screen this state selects, and the method returns without printing.
                    device.State = "FORCE_RENDER_STORAGE_PROBLEMS";
                    device.LastResumableState = "FORCE_RENDER_STORAGE_PROBLEMS";
                    return;
                }

                // Clears any list from an earlier attempt so that it does not carry over after a
                // successful print.
                device.PropertyBag["StorageProblems"] = null;
                // The second argument is the negation of EnableFastOrderPrint.
                ComandaManager.PrintOrder(device, !ComandaManager.EnableFastOrderPrint);
            }

            // A forced main render follows a print and also the case where there is no valid table
            // comanda.
            device.State = "FORCE_RENDER_MAIN";
            device.LastResumableState = "FORCE_RENDER_MAIN";
        }

        /// <summary>
        /// Does not delete anything itself; after two checks it only switches the device to the
        /// order-deletion screen.
        /// </summary>
        [Due_OrderManDeviceCommand("DeleteOrder_Name", "DeleteOrder_Description")]
        public static void DeleteOrder(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "DeleteOrder"))
            {
                _log.Warn("Cannot delete order on this context");
                return;
            }

            // The user must also hold "EliminazioneComanda"; on failure it forces a main render.
            if (!device.SecurityManager.CheckUserPermission("EliminazioneComanda", device.User.ID))
            {
                _log.Warn("Cannot delete order: permission denied");
                device.State = "FORCE_RENDER_MAIN";
                device.LastResumableState = "FORCE_RENDER_MAIN";
                return;
            }

            _log.Info("Redirecting to order deletion GUI");
            device.State = "FORCE_RENDER_DELETE_ORDER";
            device.LastResumableState = "FORCE_RENDER_DELETE_ORDER";
        }

        /// <summary>
        /// Sums ordered quantity per dish across all comanda rows and asks a storage monitor for
        /// each dish's alert level and availability. An empty comanda gives an empty list.
        /// </summary>
        private static Due_OrderManStatiAggiuntaPietanzeList PreviewStateForTransactions(Due_OrderManDevice device)
        {
            List<RigaComanda> righe = Due_VBACollectionUtils.ToList<RigaComanda>(Due_ComandaUtils.GetRighe(device.Comanda));
            List<int> idsPietanze = new List<int>();

            // Collects each dish id once, in the order it first appears.
            foreach (RigaComanda riga in righe)
            {
                if (!idsPietanze.Contains(riga.pietanzaAssociata.id))
                {
                    idsPietanze.Add(riga.pietanzaAssociata.id);
                }
            }

            // Keyed by dish id, so entries come out in ascending id order. Example: rows (4, 2),
            // (9, 1), (4, 1.5) give {4: 3.5, 9: 1}.
            SortedList<int, double> qtaPerIdPietanza = new SortedList<int, double>();
            foreach (int idPietanza in idsPietanze)
            {
                qtaPerIdPietanza.Add(idPietanza, righe.Where(r => r.pietanzaAssociata.id == idPietanza).Sum(r => r.qta));
            }

            // A new monitor for each preview.
            Due_PietanzeStorageMonitor monitor = new Due_PietanzeStorageMonitor();

            Due_OrderManStatiAggiuntaPietanzeList states = new Due_OrderManStatiAggiuntaPietanzeList();
            foreach (KeyValuePair<int, double> riga in qtaPerIdPietanza)
            {
                // The level is computed for the whole summed quantity of the dish, not row by row.
                Due_StorageAlertLevel lvl = monitor.PreviewStateForTransaction(riga.Key, riga.Value);
                // FirstOrDefault always finds a row here, because every key came from righe.
                Pietanza pie = righe.Where(r => r.pietanzaAssociata.id == riga.Key).FirstOrDefault().pietanzaAssociata;

                // Each entry stores the dish, its level, its current availability and the summed
                // quantity.
                states.Add(new Due_OrderManStatoAggiuntaPietanza(pie, lvl, monitor.GetAvailability(riga.Key), riga.Value));

            }

            return states;
        }

        /// <summary>
        /// Clears the device's record of the last added dish and puts its turn and famiglia back to
        /// 1, then returns to main.
        /// </summary>
        [Due_OrderManDeviceCommand("ResetLastAddedPietanza_Name", "ResetLastAddedPietanza_Description")]
        public static void ResetLastAddedPietanza(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "ResetLastAddedPietanza"))
                return;

            device.LastAddedPietanza = null;
            device.TurnoOfLastAddedPietanza = 1;
            device.FamigliaOfLastAddedPietanza = 1;

            device.State = "RENDER_MAIN";
            device.LastResumableState = "RENDER_MAIN";
        }

        /// <summary>
        /// Switches to the options screen; CanExecute also gets "OnlyOptions" and "FullActive" as
        /// extra arguments.
        /// </summary>
        [Due_OrderManDeviceCommand("GoToOptions_Name", "GoToOptions_Description")]
        public static void GoToOptions(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "GoToOptions", "OnlyOptions", "FullActive"))
                return;

            device.State = "RENDER_OPZIONI_GUI";
            device.LastResumableState = "RENDER_OPZIONI_GUI";
        }

        /// <summary>
        /// Switches to the customer search screen if the check passes; a refusal leaves state
        /// unchanged.
        /// </summary>
        [Due_OrderManDeviceCommand("GoToRicercaClienti_Name", "GoToRicercaClienti_Description")]
        public static void GoToRicercaClienti(Due_OrderManDevice device, RalvaRioCommandBase caller)
        {
            if (!RalvaRioMenuCardUtils.CanExecute(device, caller, "GoToRicercaClienti"))
                return;

            device.State = "RENDER_RICERCA_CLIENTI";
            device.LastResumableState = "RENDER_RICERCA_CLIENTI";
        }

        #endregion
    }

}
