using System;
using System.Collections.Generic;
using System.Linq;
using Due.EasyPos;
using Due.EasyPos.PrinterServer;
using Due.Net;
using Due.OrderMan.DAL;
using Due.Security;
using Due.Sys;
using Due.Utils;
using Due.VisualBasic;
using log4net;
using zennoLia;

namespace Due.OrderMan.Core.Entities
{
    /// <summary>
    /// The central order-editing manager: adds, changes and removes the rows of the orders
    /// the devices work on, prints orders, moves orders and merges or splits tables through
    /// the printer server, and deletes orders.
    /// </summary>
    public class Due_OrderManComandaManager : Due_BaseManager
    {
        #region Lazy members

        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_OrderManComandaManager));

        private Due_OrderManDAL _lazyDAL;
        private Due_PrinterServerMessagesSpooler _lazyServerMessagesSpooler;
        private Due_IOrderManClientsNotifier _lazyNotifier;
        private TimeSpan? _lazySynchMinWait;
        private TimeSpan? _lazySynchMaxWait;
        private List<int> _lazyIdCategorieVariazioniOverridesPerQuantitaCustom;

        #endregion

        public Due_OrderManComandaManager()
        {
        }

        #region Properties

        public Due_OrderManDAL DAL
        {
            get
            {
                if (_lazyDAL == null)
                {
                    _lazyDAL = Due_ManagersPool.GetManager<Due_OrderManDAL>();
                }
                return _lazyDAL;
            }
        }

        /// <summary>
        /// Gets the security manager instance
        /// </summary>
        public Due_ISecurityMappedManager SecurityManager
        {
            get
            {
                var manager = Due_ManagersPool.GetManager<Due_SecurityMappedManager>();
                if (manager == null)
                {
                    throw new InvalidOperationException("Cannot work without a valid security manager");
                }
                return manager;
            }
        }

        protected Due_PrinterServerMessagesSpooler ServerMessagesSpooler
        {
            get
            {
                if (_lazyServerMessagesSpooler == null)
                {
                    _lazyServerMessagesSpooler = Due_ManagersPool.GetManager<Due_PrinterServerMessagesSpooler>();
                }
                return _lazyServerMessagesSpooler;
            }
        }

        protected Due_IOrderManClientsNotifier Notifier
        {
            get
            {
                if (_lazyNotifier == null)
                {
                    _lazyNotifier = (Due_IOrderManClientsNotifier)Due_ManagersPool.GetManagerByInterface<Due_BaseManager, Due_IOrderManClientsNotifier>();
                }
                return _lazyNotifier;
            }
        }

        /// <summary>
        /// Gets a value that tells if orders are printed without waiting for the printer server
        /// </summary>
        public bool EnableFastOrderPrint
        {
            get { return GetAbsoluteSetting<bool>("EnableFastOrderPrint", true); }
        }

        /// <summary>
        /// Gets a value that tells if the device goes back to the main screen after moving an order
        /// </summary>
        public bool ForceToMainAfterMovingOrder
        {
            get { return GetAbsoluteSetting<bool>("ForceToMainAfterMovingOrder", false); }
        }

        /// <summary>
        /// Gets a value that tells if a pre-bill of a table can be recovered
        /// </summary>
        public bool EnableRecuperoPrecontoTavolo
        {
            get { return GetAbsoluteSetting<bool>("EnableRecuperoPrecontoTavolo", true); }
        }

        /// <summary>
        /// Gets the IDs of the variation categories whose variations take a custom quantity
        /// </summary>
        public List<int> IdCategorieVariazioniOverridesPerQuantitaCustom
        {
            get
            {
                if (_lazyIdCategorieVariazioniOverridesPerQuantitaCustom == null)
                {
                    string csv = GetAbsoluteSetting<string>("IdCategorieVariazioniOverridesPerQuantitaCustom", string.Empty);
                    _lazyIdCategorieVariazioniOverridesPerQuantitaCustom = csv.HasContent() ? csv.ToListFromCsv<int>().ToList() : new List<int>();
                }
                return _lazyIdCategorieVariazioniOverridesPerQuantitaCustom;
            }
        }

        /// <summary>
        /// Gets the time span that must flow after sending a request to the printer server
        /// </summary>
        public TimeSpan SynchMinWait
        {
            get
            {
                if (!_lazySynchMinWait.HasValue)
                {
                    _lazySynchMinWait = TimeSpan.FromMilliseconds(GetAbsoluteSetting("SynchMinWait").ToInt32NotNullable(0));
                }
                return _lazySynchMinWait.Value;
            }
        }

        /// <summary>
        /// Gets the time span after which a request to the printer server is considered timed out
        /// </summary>
        public TimeSpan SynchMaxWait
        {
            get
            {
                if (!_lazySynchMaxWait.HasValue)
                {
                    _lazySynchMaxWait = TimeSpan.FromMilliseconds(GetAbsoluteSetting("SynchMaxWait").ToInt32NotNullable(5000));
                }
                return _lazySynchMaxWait.Value;
            }
        }

        #endregion

        #region Flatten representation (rows followed by their variations)

        public List<RigaComanda> GetClonedRigheComanda(Comanda comanda)
        {
            return Due_VBACollectionUtils.ToList<RigaComanda>(Due_ComandaUtils.GetRighe(comanda));
        }

        public int GetComandaItemsCountFromFlattenRepresentation(Comanda comanda)
        {
            int count = 0;
            foreach (RigaComanda riga in GetClonedRigheComanda(comanda))
            {
                count += 1 + riga.variazioni.Count();
            }
            return count;
        }

        public object GetComandaItemFromFlattenRepresentation(Comanda comanda, int absoluteIndex)
        {
            if (absoluteIndex < 0)
            {
                return null;
            }
            int index = 0;
            foreach (RigaComanda riga in GetClonedRigheComanda(comanda))
            {
                if (index == absoluteIndex)
                {
                    return riga;
                }
                index++;
                foreach (VariazioneRigaComanda variazione in riga.variazioni)
                {
                    if (index == absoluteIndex)
                    {
                        return variazione;
                    }
                    index++;
                }
            }
            return null;
        }

        public RigaComanda GetRigaComandaByVariazione(Comanda comanda, VariazioneRigaComanda variazione)
        {
            foreach (RigaComanda riga in GetClonedRigheComanda(comanda))
            {
                foreach (VariazioneRigaComanda v in riga.variazioni)
                {
                    if (ReferenceEquals(v, variazione))
                    {
                        return riga;
                    }
                }
            }
            return null;
        }

        #endregion

        #region Permissions on rows

        public bool CanDeleteRow(Due_OrderManUser user, RigaComanda riga)
        {
            if (riga == null || riga.IsBloccata())
            {
                return false;
            }
            if (!riga.IsStampataAlmenoUnaVolta())
            {
                return true;
            }
            return user != null && SecurityManager.CheckUserPermission("ModificaRigaStampata", user.ID);
        }

        public bool CanIncreaseRow(Due_OrderManUser user, RigaComanda riga, int qty)
        {
            if (riga == null || riga.IsBloccata())
            {
                return false;
            }
            if (!riga.IsStampataAlmenoUnaVolta())
            {
                return true;
            }
            return user != null && SecurityManager.CheckUserPermission("ModificaQtaRigaStampata", user.ID);
        }

        public bool CanDecreaseRow(Due_OrderManUser user, RigaComanda riga, int qty)
        {
            if (riga == null || riga.qta + qty < 0)
            {
                return false;
            }
            return CanIncreaseRow(user, riga, qty);
        }

        #endregion

        #region Rows

        public bool MenuDelGiorno_CheckIfCanAdd(Due_OrderManDevice device, List<Due_OrderManPietanzaAddingDescriptor> rowsDescriptions)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "Cannot check the menu of the day for a null device");
            }
            return device.Comanda.MenuDelGiorno_CheckIfCanAdd(rowsDescriptions);
        }

        public void AddNewPietanza(Due_OrderManDevice device, bool fromMenuDelGiorno, int? idMenuDelGiorno, Pietanza pietanza, double multiplier, int turno, int famiglia, Due_OrderManUser user)
        {
            RigaComanda riga = AddRiga(device, fromMenuDelGiorno, idMenuDelGiorno, pietanza, multiplier, turno, famiglia, user);

            device.LastAddedPietanza = pietanza;
            device.TurnoOfLastAddedPietanza = turno;
            device.FamigliaOfLastAddedPietanza = famiglia;
            device.IdMenuDelGiornoOfLastAddedPietanza = fromMenuDelGiorno ? idMenuDelGiorno : null;
            device.ComandaSelectedItem = riga;
        }

        private RigaComanda AddRiga(Due_OrderManDevice device, bool fromMenuDelGiorno, int? idMenuDelGiorno, Pietanza pietanza, double multiplier, int turno, int famiglia, Due_OrderManUser user)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "Cannot add a dish for a null device");
            }
            if (pietanza == null)
            {
                throw new ArgumentNullException("pietanza", "Cannot add a null dish");
            }
            if (device.Comanda == null)
            {
                throw new Due_OrderManException("Cannot add the dish '" + pietanza.descrizione + "': the device has no order");
            }

            int idUtente = user != null ? user.ID : 0;
            double qta = multiplier;
            short idListino = (short)device.Comanda.GetTavolo().GetIdListinoAttivoFromDatabase();
            bool compatta = !fromMenuDelGiorno;
            bool stampabile = true;
            bool refresh = true;
            bool serverBusyError = false;
            short fam = (short)famiglia;
            int idMenu = fromMenuDelGiorno && idMenuDelGiorno.HasValue ? idMenuDelGiorno.Value : -1;
            int idFidelity = 0;

            RigaComanda riga = device.Comanda.addRiga(ref idUtente, ref qta, ref pietanza, ref idListino, ref compatta, ref turno,
                ref stampabile, ref refresh, ref serverBusyError, ref fam, ref idMenu, ref idFidelity);
            if (serverBusyError || riga == null)
            {
                throw new Due_OrderManException("The back office could not add the dish '" + pietanza.descrizione + "'");
            }
            if (_log.IsInfoEnabled)
            {
                Due_OrderManDeviceLogUtils.Info(_log, device, "Added " + multiplier + " x '" + pietanza.descrizione + "' to " + Due_ComandaUtils.ToString(device.Comanda));
            }
            return riga;
        }

        public void AddPreorderedDishes(Due_OrderManDevice device, List<Due_OrderManPreorderedDishInfo> preorderedDishes, Due_OrderManUser user)
        {
            if (preorderedDishes == null)
            {
                return;
            }
            List<Pietanza> pietanze = Due_VBACollectionUtils.ToList<Pietanza>(DAL.Listino.pietanze);
            foreach (Due_OrderManPreorderedDishInfo info in preorderedDishes)
            {
                Pietanza pietanza = pietanze.FirstOrDefault(p => p.id == info.DishId);
                if (pietanza == null)
                {
                    throw new Due_OrderManException("The preordered dish " + info.DishId + " is not in the price list");
                }
                RigaComanda riga = AddRiga(device, false, null, pietanza, info.Quantity, info.Turn, device.FamigliaComandaAttiva, user);
                foreach (Due_OrderManPreorderedDishVariationInfo varInfo in info.Variations())
                {
                    Variazione variazione = FindVariazione(varInfo.VariationId);
                    if (variazione == null)
                    {
                        throw new Due_OrderManException("The preordered variation " + varInfo.VariationId + " is not in the price list");
                    }
                    kTipoVariazione tipo = (kTipoVariazione)varInfo.VariationKind;
                    short idPrezzo = (short)device.Comanda.GetTavolo().GetIdListinoAttivoFromDatabase();
                    int turno = info.Turn;
                    riga.nuovaVariazione(ref tipo, ref variazione, ref idPrezzo, ref turno);
                }
            }
            Notifier.NotifyClients();
        }

        private Variazione FindVariazione(int idVariazione)
        {
            foreach (categoriaVariazioni cat in DAL.Listino.CatVariazioni)
            {
                foreach (Variazione v in cat.variazioni)
                {
                    if (v.id == idVariazione)
                    {
                        return v;
                    }
                }
            }
            return null;
        }

        public bool IncreaseOrDecreasePietanza(Due_OrderManDevice device, Comanda comanda, RigaComanda riga, int qty, Due_OrderManUser user)
        {
            if (comanda == null || riga == null)
            {
                return false;
            }
            bool canChange = qty >= 0 ? CanIncreaseRow(user, riga, qty) : CanDecreaseRow(user, riga, qty);
            if (!canChange)
            {
                return false;
            }

            double qtaPreModifica = riga.qta;
            double nuovaQta = riga.qta + qty;
            if (nuovaQta <= 0)
            {
                RemovePietanza(comanda, riga, user, device);
                return true;
            }

            riga.qta = nuovaQta;
            if (riga.IsStampataAlmenoUnaVolta())
            {
                riga.modificata = true;
                if (qty < 0)
                {
                    LogModifica(user, comanda, GetLocalizedString("DecreasedItem"), riga.descrizione, qtaPreModifica, riga.prezzo, riga.descrizione, riga.qta, riga.prezzo);
                }
            }
            Notifier.NotifyClients();
            return true;
        }

        public void RemovePietanza(Comanda comanda, RigaComanda riga, Due_OrderManUser user, Due_OrderManDevice device)
        {
            if (comanda == null || riga == null)
            {
                return;
            }
            int position = 0;
            int i = 0;
            foreach (RigaComanda r in GetClonedRigheComanda(comanda))
            {
                i++;
                if (ReferenceEquals(r, riga))
                {
                    position = i;
                    break;
                }
            }
            if (position == 0)
            {
                throw new Due_OrderManException("The row '" + riga.descrizione + "' is not in the order");
            }

            comanda.deleteRiga(ref position);
            if (riga.IsStampataAlmenoUnaVolta())
            {
                LogModifica(user, comanda, GetLocalizedString("RemovedItem"), riga.descrizione, riga.qta, riga.prezzo, riga.descrizione, 0, riga.prezzo);
            }
            if (device != null && ReferenceEquals(device.ComandaSelectedItem, riga))
            {
                device.ComandaSelectedItem = null;
            }
            Notifier.NotifyClients();
        }

        public void RemoveVariazione(Comanda comanda, VariazioneRigaComanda variazione)
        {
            RigaComanda riga = GetRigaComandaByVariazione(comanda, variazione);
            if (riga == null)
            {
                throw new Due_OrderManException("The variation '" + Due_ComandaUtils.ToString(variazione) + "' is not in the order");
            }
            variazione.eliminaVariazioneRigaComanda();
            Notifier.NotifyClients();
        }

        public void ChangePietanzaPrice(Due_OrderManDevice device, RigaComanda riga, string price)
        {
            double prezzo;
            if (riga == null || !Double.TryParse(price.Replace(',', '.'), System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out prezzo))
            {
                throw new Due_OrderManException("Invalid price '" + price + "'");
            }
            double prezzoPreModifica = riga.prezzo;
            riga.prezzo = prezzo;
            if (riga.IsStampataAlmenoUnaVolta())
            {
                riga.modificata = true;
            }
            LogModifica(device.User, device.Comanda, GetLocalizedString("EditPrice"), riga.descrizione, riga.qta, prezzoPreModifica, riga.descrizione, riga.qta, prezzo);
            Notifier.NotifyClients();
        }

        public void ChangePietanzaDescription(Due_OrderManDevice device, RigaComanda riga, string description)
        {
            if (riga == null || !description.HasContent())
            {
                throw new Due_OrderManException("Invalid description");
            }
            string descrizionePreModifica = riga.descrizione;
            riga.descrizione = description;
            if (riga.IsStampataAlmenoUnaVolta())
            {
                riga.modificata = true;
            }
            LogModifica(device.User, device.Comanda, GetLocalizedString("EditDescription"), descrizionePreModifica, riga.qta, riga.prezzo, description, riga.qta, riga.prezzo);
            Notifier.NotifyClients();
        }

        public void SetToHalfPortion(Due_OrderManDevice device, RigaComanda riga)
        {
            SetPortion(riga, formatiPietanza.formato_Mezza, GetLocalizedString("HalfPortionPrefix"));
        }

        public void SetToQuarterPortion(Due_OrderManDevice device, RigaComanda riga)
        {
            SetPortion(riga, formatiPietanza.formato_Quarto, GetLocalizedString("QuarterPortionPrefix"));
        }

        public void SetToCustomPortion(Due_OrderManDevice device, Tavolo tavolo, RigaComanda riga, formatiPietanza formato, int prefixIndex)
        {
            SetPortion(riga, formato, String.Format(GetLocalizedString("CustomPortionPrefix"), prefixIndex));
        }

        private void SetPortion(RigaComanda riga, formatiPietanza formato, string prefisso)
        {
            if (riga == null)
            {
                return;
            }
            riga.formatoRiga = formato;
            riga.UpdateDescrizioniRiga_Formato(ref prefisso);
            if (riga.IsStampataAlmenoUnaVolta())
            {
                riga.modificata = true;
            }
            Notifier.NotifyClients();
        }

        private void LogModifica(Due_OrderManUser user, Comanda comanda, string operazione, string descrizionePreModifica, double qtaPreModifica, double prezzoPreModifica, string descrizione, double qta, double prezzo)
        {
            Due_ComandaLogManager logManager = Due_ManagersPool.GetManager<Due_ComandaLogManager>();
            if (logManager == null || user == null || comanda == null)
            {
                return;
            }
            Sala sala = comanda.GetSala();
            Tavolo tavolo = comanda.GetTavolo();
            logManager.Log(user,
                sala != null ? Due_OrderManSalaUtils.GetDescrizione(sala) : string.Empty,
                tavolo != null ? Due_OrderManTavoloUtils.GetDescrizione(tavolo) : string.Empty,
                operazione, descrizionePreModifica, qtaPreModifica, prezzoPreModifica, descrizione, qta, prezzo,
                sala != null ? sala.GetId() : -1, tavolo != null ? tavolo.GetId() : -1);
        }

        #endregion

        #region Orders

        /// <summary>
        /// Sends the order of the device to the printer server; waits for it to be spooled if asked
        /// </summary>
        public bool PrintOrder(Due_OrderManDevice device, bool waitMessageProcessing)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "Cannot print the order of a null device");
            }
            if (device.Comanda == null || device.Tavolo == null || device.Sala == null)
            {
                return false;
            }

            device.LastPrintOrderStartDate = DateTime.Now;
            try
            {
                int idTavolo = device.Tavolo.GetId();
                int idSala = device.Sala.GetId();
                string ip = Due_NetUtils.GetFirstLocalIpAddress().ToString(String.Empty);
                if (waitMessageProcessing)
                {
                    ServerMessagesSpooler.SendMessageToServerWaitMessageProcessing(idTavolo, idSala, Due_PrinterServerMessages.PRINT, String.Empty, String.Empty, String.Empty,
                        device.SerialNumber.ToString(), String.Empty, ip, String.Empty, String.Empty, false, device.User.ID, SynchMinWait, SynchMaxWait, true);
                }
                else
                {
                    ServerMessagesSpooler.SendMessageToServerNoWaitMessageProcessing(idTavolo, idSala, Due_PrinterServerMessages.PRINT, String.Empty, String.Empty, String.Empty,
                        device.SerialNumber.ToString(), String.Empty, ip, String.Empty, String.Empty, false, device.User.ID);
                }
                Notifier.NotifyClients();
                return true;
            }
            catch (Exception ex)
            {
                Due_OrderManDeviceLogUtils.Error(_log, device, "The order of " + Due_ComandaUtils.ToString(device.Comanda) + " failed to print", ex);
                return false;
            }
            finally
            {
                device.LastPrintOrderEndDate = DateTime.Now;
            }
        }

        public bool HasPrintedValidRowsOrPrintedDeletedRow(Due_OrderManDevice device)
        {
            if (device == null || device.Comanda == null)
            {
                return false;
            }
            return GetClonedRigheComanda(device.Comanda).Any(r => r.IsStampataAlmenoUnaVolta())
                || Due_VBACollectionUtils.ToList<RigaComanda>(device.Comanda.GetRigheEliminate()).Any(r => r.IsStampataAlmenoUnaVolta());
        }

        /// <summary>
        /// Deletes the order of the device; the printer server is told when printed rows go with it
        /// </summary>
        public void DeleteOrder(Due_OrderManDevice device)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "Cannot delete the order of a null device");
            }
            if (device.Comanda == null)
            {
                return;
            }
            Tavolo tavolo = device.Comanda.GetTavolo();
            Sala sala = device.Comanda.GetSala();
            if (HasPrintedValidRowsOrPrintedDeletedRow(device))
            {
                ServerMessagesSpooler.SendMessageToServerNoWaitMessageProcessing(tavolo.GetId(), sala.GetId(), Due_PrinterServerMessages.DELETE_ORDER,
                    String.Empty, device.Comanda.GetNumeroComanda().ToString(), String.Empty, device.SerialNumber.ToString(), String.Empty, String.Empty, String.Empty, String.Empty,
                    false, device.User.ID);
            }
            device.Comanda.eliminaComanda();
            if (_log.IsInfoEnabled)
            {
                Due_OrderManDeviceLogUtils.Info(_log, device, "Deleted the order of table " + Due_OrderManTavoloUtils.GetDescrizione(tavolo));
            }
            Notifier.NotifyClients();
        }

        /// <summary>
        /// Prints the order and leaves its table
        /// </summary>
        public void FreeTable(Due_OrderManDevice device)
        {
            if (device == null || device.Tavolo == null)
            {
                return;
            }
            Tavolo tavolo = device.Tavolo;
            PrintOrder(device, !EnableFastOrderPrint);
            DAL.SbloccaTavolo(tavolo);
            device.Comanda = null;
            device.Tavolo = null;
            device.JustFreedTable = tavolo;
        }

        public bool IsEnabledRecuperoPrecontoTavolo(Due_OrderManDevice device)
        {
            return EnableRecuperoPrecontoTavolo
                && device != null && device.Tavolo != null
                && device.Tavolo.statoTavolo == statiTavolo.PRECONTO;
        }

        /// <summary>
        /// Asks the printer server to move the order of a table to another table
        /// </summary>
        public void MoveOrder(Due_OrderManDevice device, Sala salaFrom, Tavolo tavoloFrom, Sala salaTo, Tavolo tavoloTo)
        {
            if (salaFrom == null || tavoloFrom == null)
            {
                throw new Due_OrderManException(GetLocalizedString("SpostaComanda.Error1"));
            }
            if (salaTo == null || tavoloTo == null)
            {
                throw new Due_OrderManException(GetLocalizedString("SpostaComanda.Error2"));
            }
            if (tavoloFrom.GetId() == tavoloTo.GetId())
            {
                throw new Due_OrderManException(GetLocalizedString("SpostaComanda.Error3"));
            }
            tavoloFrom.Reload();
            tavoloTo.Reload();
            if (!tavoloFrom.HasPietanze())
            {
                throw new Due_OrderManException(GetLocalizedString("SpostaComanda.Error4"));
            }
            if (tavoloTo.IsDisattivo())
            {
                throw new Due_OrderManException(GetLocalizedString("SpostaComanda.Error5"));
            }
            if (tavoloTo.HasPietanze())
            {
                throw new Due_OrderManException(GetLocalizedString("SpostaComanda.Error6"));
            }
            if (Due_OrderManTavoloUtils.IsBloccato(tavoloFrom) && !IsDeviceTable(device, tavoloFrom))
            {
                throw new Due_OrderManException(GetLocalizedString("SpostaComanda.Error7"));
            }
            if (Due_OrderManTavoloUtils.IsBloccato(tavoloTo))
            {
                throw new Due_OrderManException(GetLocalizedString("SpostaComanda.Error8"));
            }

            string text = String.Format(Due_PrinterServerMessages.MOVE_ORDER_FORMAT, tavoloFrom.GetId(), tavoloTo.GetId());
            if (_log.IsInfoEnabled)
            {
                Due_OrderManDeviceLogUtils.Info(_log, device, String.Format(GetLocalizedString("SpostaComanda.SendMessageToServer"), text));
            }
            SendToServer(device, tavoloFrom.GetId(), salaFrom.GetId(), Due_PrinterServerMessages.MOVE_ORDER, text);

            if (IsDeviceTable(device, tavoloFrom))
            {
                DAL.SbloccaTavolo(tavoloFrom);
                device.Sala = salaTo;
                device.Tavolo = tavoloTo;
                device.Comanda = DAL.GetComanda(tavoloTo);
            }
            Notifier.NotifyClients();
        }

        /// <summary>
        /// Asks the printer server to merge the second table into the first
        /// </summary>
        public void MergeTables(Due_OrderManDevice device, Tavolo tavolo1, Tavolo tavolo2)
        {
            if (tavolo1 == null)
            {
                throw new Due_OrderManException(GetLocalizedString("UnisciTavoli.Error1"));
            }
            if (tavolo2 == null)
            {
                throw new Due_OrderManException(GetLocalizedString("UnisciTavoli.Error2"));
            }
            if (tavolo1.GetId() == tavolo2.GetId())
            {
                throw new Due_OrderManException(GetLocalizedString("UnisciTavoli.Error3"));
            }
            tavolo1.Reload();
            tavolo2.Reload();
            if (tavolo1.IsDisattivo() || tavolo2.IsDisattivo())
            {
                throw new Due_OrderManException(GetLocalizedString("UnisciTavoli.Error4"));
            }
            if ((Due_OrderManTavoloUtils.IsBloccato(tavolo1) && !IsDeviceTable(device, tavolo1))
                || (Due_OrderManTavoloUtils.IsBloccato(tavolo2) && !IsDeviceTable(device, tavolo2)))
            {
                throw new Due_OrderManException(GetLocalizedString("UnisciTavoli.Error5"));
            }

            string text = String.Format(Due_PrinterServerMessages.MERGE_TABLES_FORMAT, tavolo1.GetId(), tavolo2.GetId());
            SendToServer(device, tavolo1.GetId(), tavolo1.idSala, Due_PrinterServerMessages.MERGE_TABLES, text);
            Notifier.NotifyClients();
        }

        /// <summary>
        /// Asks the printer server to split a merged table
        /// </summary>
        public void SplitTables(Due_OrderManDevice device, Tavolo tavolo)
        {
            if (tavolo == null)
            {
                throw new Due_OrderManException(GetLocalizedString("DividiTavoli.Error1"));
            }
            tavolo.Reload();
            if (tavolo.statoTavolo != statiTavolo.stato_doppio && tavolo.statoTavolo != statiTavolo.stato_doppio_occupato)
            {
                throw new Due_OrderManException(GetLocalizedString("DividiTavoli.Error2"));
            }
            if (Due_OrderManTavoloUtils.IsBloccato(tavolo) && !IsDeviceTable(device, tavolo))
            {
                throw new Due_OrderManException(GetLocalizedString("DividiTavoli.Error3"));
            }
            if (tavolo.HasPietanze() && tavolo.statoTavolo == statiTavolo.stato_doppio_occupato && IsDeviceTable(device, tavolo) && device.Comanda != null
                && GetClonedRigheComanda(device.Comanda).Any(r => !r.IsStampataAlmenoUnaVolta()))
            {
                throw new Due_OrderManException(GetLocalizedString("DividiTavoli.Error4"));
            }

            string text = String.Format(Due_PrinterServerMessages.SPLIT_TABLES, tavolo.GetId());
            SendToServer(device, tavolo.GetId(), tavolo.idSala, Due_PrinterServerMessages.SPLIT_TABLES_FORMAT, text);
            Notifier.NotifyClients();
        }

        private static bool IsDeviceTable(Due_OrderManDevice device, Tavolo tavolo)
        {
            return device != null && device.Tavolo != null && device.Tavolo.GetId() == tavolo.GetId();
        }

        private void SendToServer(Due_OrderManDevice device, int idTavolo, int idSala, string tipoMessaggio, string testo)
        {
            ServerMessagesSpooler.SendMessageToServerWaitMessageProcessing(idTavolo, idSala, tipoMessaggio, testo, String.Empty, String.Empty,
                device.SerialNumber.ToString(), String.Empty, Due_NetUtils.GetFirstLocalIpAddress().ToString(String.Empty), String.Empty, String.Empty,
                false, device.User.ID, SynchMinWait, SynchMaxWait, false);
        }

        #endregion
    }
}
