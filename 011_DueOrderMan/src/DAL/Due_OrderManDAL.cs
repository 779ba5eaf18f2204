/*
 * Puts one manager between the order-taking devices and the back-office library objects. It reads
 * Listino, Sala, Categoria, categoriaVariazioni and centriProduzione data, edits order rows,
 * customers and tables, and notifies front-office clients. Most collections are loaded on first
 * use into a _lazy field and then served from memory, with their counts capped by
 * MaxStaticListLength. Listino, Pizzeria and CentriProduzione are the roots that the other
 * accessors read through. Methods that change a row or a table call NotifyClients afterwards,
 * which sends through up to three configured channels. Initialize is meant to run at start-up so
 * the rooms, the price list and the version check are loaded before any device request.
 */
#region using directives

using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using Due.Crypto;
using Due.Data;
using Due.EasyPos;
using Due.EasyPos.PrinterServer;
using Due.Sys;
using Due.Windows;
using zennoLia;
using log4net;
using EldaTor;
using Due.Utils;
using System.Reflection;
using Due.Net;
using Due.OrderMan.Clienti;
using Due.OrderMan.Core;
using Due.OrderMan.Core.Entities;
using System.Diagnostics;
using Due.OrderMan.Core.DAL;
using Due.Security;
using Utilities2bit;
using Due.Globalization;
using VBA;

#endregion

namespace Due.OrderMan.DAL
{
    public sealed partial class Due_OrderManDAL : Due_BaseManager, Due_IOrderManClientsNotifier,
        Due_IComandaFromTavoloResolver, Due_IDbConnectionProvider, Due_IOrderManCentriProduzioneManager,
        Due_IOrderManSalaTavoloManager, Due_ISecurityDAL, Due_ISecurityPermissionChecker, Due_IDiagnosable
    {
        #region members

        public const byte CODE_CATEGORIA_PIETANZE_PREFIX = 113;
        /// <summary>
        /// First byte of the codes that WrapCategorieVariazioni generates for each variation
        /// category.
        /// </summary>
        public const byte CODE_CATEGORIA_VARIAZIONI_PREFIX = 107;

        /// <summary>
        /// Guards the one-time build of _lazyWrapCategorieVariazioni. It is static, so it is shared
        /// by every instance of the class.
        /// </summary>
        private static readonly object _lockWrapCategorieVariazioni = new object();
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_OrderManDAL));
        /// <summary>
        /// Customer with ID 1000 that stands for "no customer". GetClienteComanda returns this same
        /// instance, and HasClienteComanda compares against it.
        /// </summary>
        public static readonly Due_OrderManCliente CLIENTE_NON_ASSEGNATO = new Due_OrderManCliente(1000, "NON ASSEGNATO", true);

        /// <summary>
        /// Loads the menu rules once from PIZ_tabRegoleMenu, summing Quantita per menu and category
        /// group. For example, rows (menu 3, group 7, 1) and (menu 3, group 7, 2) become one rule
        /// with quantitaMassima 3. Later calls return the cached list, so changes made in the
        /// database later are not seen by this instance.
        /// </summary>
        public List<RegolaMenu> GetRegoleMenu()
        {
            if (_lazyRegoleMenu == null)
            {
                var regoleMenu = new List<RegolaMenu>();

                using (var connection = GetNewConnection())
                {
                    connection.Open();

                    using (var command = connection.CreateCommand())
                    {
                        command.CommandText = "SELECT idTestataMenu, idGruppoCategoria, SUM(Quantita) AS Quantita FROM PIZ_tabRegoleMenu GROUP BY idTestataMenu, idGruppoCategoria";
                        command.CommandType = CommandType.Text;

                        using (var reader = command.ExecuteReader())
                        {
                            while (reader.Read())
                            {
                                var regolaMenu = new RegolaMenu();
                                // Convert accepts whatever numeric type the provider returns for
                                // these columns, but a DBNull value throws InvalidCastException.
                                regolaMenu.idMenuDelGiorno = Convert.ToInt32(reader["idTestataMenu"]);
                                regolaMenu.idGruppoCategoria = Convert.ToInt32(reader["idGruppoCategoria"]);
                                regolaMenu.quantitaMassima = Convert.ToDouble(reader["Quantita"]);

                                regoleMenu.Add(regolaMenu);
                            }
                        }
                    }
                }

                // The cache is assigned only after the reader has finished, so a failed query
                // leaves it null and the next call tries again.
                _lazyRegoleMenu = regoleMenu;
            }

            return _lazyRegoleMenu;
        }

        /// <summary>
        /// Holds one aggregated rule: the menu id, the category group and the summed maximum
        /// quantity.
        /// </summary>
        public class RegolaMenu
        {
            public int idMenuDelGiorno;
            public int idGruppoCategoria;
            public double quantitaMassima;
        }

        #endregion

        #region constructors

        public Due_OrderManDAL()
        {
        }

        /// <summary>
        /// Loads the back office's rooms and price list once, at start-up (the price list also checks the EasyPOS version)
        /// </summary>
        public void Initialize()
        {
            // Passing false builds _lazySale from Pizzeria instead of refreshing it. Reading
            // Listino next loads the price list and runs the version check, which only logs a
            // mismatch and does not stop start-up.
            GetSale(false);
            if (Listino == null)
            {
                throw new InvalidOperationException("Cannot load the price list of the back office");
            }
        }

        #endregion

        #region Version members
        public Due_EasyPosDbVersionManager DbVersionManager
        {
            get
            {
                if (_lazyDbVersionManager == null)
                {
                    // Created with no arguments on first access and reused for the lifetime of
                    // this instance.
                    _lazyDbVersionManager = new Due_EasyPosDbVersionManager();
                }
                return _lazyDbVersionManager;
            }
        }

        protected Due_PrinterServerMessagesSpooler ServerMessagesSpooler
        {
            get
            {
                if (_lazyServerMessagesSpooler == null)
                {
                    // Fetched from Due_ManagersPool once and cached. Most of the other pooled
                    // managers below are looked up again on every access.
                    _lazyServerMessagesSpooler = Due_ManagersPool.GetManager<Due_PrinterServerMessagesSpooler>();
                }
                return _lazyServerMessagesSpooler;
            }
        }

        /// <summary>
        /// Turns any exception from CheckCompatibileEasyPosVersion into false, logging its message.
        /// GetDiagnostics and the Listino loader use this non-throwing form.
        /// </summary>
        public bool IsCompatibileEasyPosVersion()
        {
            try
            {
                CheckCompatibileEasyPosVersion();
                return true;
            }
            catch (Exception ex)
            {
                _log.Error(ex.Message);
                return false;
            }
        }

        public void CheckCompatibileEasyPosVersion()
        {      
            if (EasyPosVersion == null)
            {
                throw new InvalidOperationException(GetLocalizedString("NoEasyPOSVersionFound"));
            }

            // EasyPosVersion and NeededEasyPosVersion recompute on every read. Each read here
            // creates a new PizzeriaClass or reads the DLL file version again.
            _log.WarnFormat(GetLocalizedString("EasyPOSVersion", "Versione EasyPOS DLL: {0}"), EasyPosVersion);
            _log.Info("EasyPosVersion = " + EasyPosVersion);
            _log.Info("NeededEasyPosVersion = " + NeededEasyPosVersion);

            if (EasyPosVersion != NeededEasyPosVersion)
            {
                throw new InvalidOperationException(
                    String.Format(GetLocalizedString("ErrorEasyPOSVersion", "La versione di EasyPOS DLL non è compatibile. E' necessaria la versione {0}, ma è stata trovata la versione {1}"), NeededEasyPosVersion, EasyPosVersion)
                    );
            }
        }
        #endregion

        #region General properties

        public string FrontOfficeWindowTitle
        {
            // NotifyClients also uses this title to find the window that receives the Windows
            // message.
            get { return GetAbsoluteSetting("FrontOfficeWindowTitle", "easyPOS - Gestione sale"); }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Resolves the code through Listino and parses the type name, then delegates with
        /// overriddenQuantity 0, which keeps the quantity that nuovaVariazione sets.
        /// </summary>
        public void AddVariazione(Due_OrderManDevice device, RigaComanda riga, string codiceVariazione, string tipoVariazione)
        {
            Variazione var = GetVariazione(codiceVariazione);
            kTipoVariazione tipo = GetTipoVariazione(tipoVariazione);
            AddVariazione(device, riga, var, tipo, 0);
        }

        public void AddVariazione(Due_OrderManDevice device, RigaComanda riga, Variazione var, kTipoVariazione tipo, int overriddenQuantity)
        {
            // Checked before anything changes, so a rejected call leaves the row untouched and
            // sends no notification.
            if (riga == null || var == null)
            {
                throw new Due_OrderManException(GetLocalizedString("AddVariazione.Error1"));
            }

            // The price list id comes from the device's table when there is one, and is 1
            // otherwise. It is narrowed to short for the call below.
            short idPrezzo = (short)(device != null && device.Tavolo != null ? device.Tavolo.GetIdListinoAttivoFromDatabase() : 1);
            int turno = riga.turno;
            // nuovaVariazione takes every argument by ref, hence the local copies of tipo, var,
            // idPrezzo and turno. The new variazione gets the row's current turno.
            riga.nuovaVariazione(ref tipo, ref var, ref idPrezzo, ref turno);

            // The collection is 1-based, so its Count is also the key of the variazione just
            // added. For example, with 3 variazioni, key 3 gets qta = overriddenQuantity. A value
            // of 0 or less leaves the quantity as added.
            if (overriddenQuantity > 0 && riga.variazioni.Count() > 0)
            {
                object last = riga.variazioni.Count();
                ((VariazioneRigaComanda)riga.variazioni.Item(ref last)).qta = overriddenQuantity;
            }
            // The price is only ever raised to PrezzoMassimo. A row already at or above it is left
            // alone.
            if (ForceMaxPriceForRowAfterAddVariazione && riga.PrezzoMassimo > riga.prezzo)
            {
                riga.prezzo = riga.PrezzoMassimo;
            }
            // Clearing LastAddedPietanza depends on a setting and needs a device. A null device
            // skips it.
            if (device != null && ResetLastAddedPietanzaAfterAddVariazione)
            {
                device.LastAddedPietanza = null;
            }

            // Clients are notified after every successful add, with or without a quantity
            // override.
            NotifyClients();
        }

        /// <summary>
        /// Sets the round (turno) of an order row
        /// </summary>
        public void SetTurno(Due_OrderManDevice device, RigaComanda riga, int turno)
        {
            // Only the in-memory row changes here. No database call is made in this method.
            riga.turno = turno;
            NotifyClients();
        }

        /// <summary>
        /// Sets the family (famiglia) of an order row
        /// </summary>
        public void SetFamiglia(Due_OrderManDevice device, RigaComanda riga, int famiglia)
        {
            // In C#'s default unchecked context, values outside -32768 to 32767 wrap when narrowed
            // to short.
            riga.famiglia = (short)famiglia;
            NotifyClients();
        }

        /// <summary>
        /// Allows to check if a variazione can be added to the riga or not
        /// </summary>
        /// <returns></returns>
        public bool CanAddVariazione(RigaComanda riga, string codiceVariazione)
        {
            if (riga == null)
            {
                return false;
            }

            if (!codiceVariazione.HasContent())
            {
                return false;
            }

            // An unknown code is handled by the overload below, which returns false for a null
            // variazione.
            Variazione variazione = GetVariazione(codiceVariazione);
            return CanAddVariazione(riga, variazione);
        }

        public bool CanAddVariazione(RigaComanda riga, Variazione variazione)
        {
            if (variazione == null)
            {
                return false;
            }

            // A variazione is allowed only if the row's category is among the first
            // MaxStaticListLength categories and one of that category's categorie variazioni
            // contains it.
            Categoria cat = GetCategoriaPietanza(riga);
            if (cat == null || !HasVariazione(cat, variazione))
            {
                return false;
            }

            return true;
        }

        public void SetClienteComanda(Due_OrderManDevice device, Due_OrderManCliente cliente)
        {
            // All four checks run before any update, so the later GetTavolo and GetSala reads are
            // known to be non-null.
            if (device == null)
            {
                throw new ArgumentNullException("device", "SetClienteComanda -> impossibile impostare il cliente comanda per un device nullo");
            }
            if (device.Comanda == null)
            {
                throw new InvalidOperationException("SetClienteComanda -> impossibile impostare un cliente dato un device avente comanda nulla");
            }
            if (device.Comanda.GetTavolo() == null)
            {
                throw new InvalidOperationException("SetClienteComanda -> impossibile impostare un cliente dato un device avente comanda con tavolo nullo");
            }
            if (device.Comanda.GetSala() == null)
            {
                throw new InvalidOperationException("SetClienteComanda -> impossibile impostare un cliente dato un device avente comanda con sala nulla");
            }

            // assegnazione del cliente alla comanda
            int idCliente;
            // A null cliente stores the sentinel ID 1000 instead of clearing the customer.
            if (cliente == null)
            {
                idCliente = CLIENTE_NON_ASSEGNATO.ID;
            }
            else
            {
                idCliente = cliente.ID;
            }
            // The update takes the id by ref, so it must be a local variable.
            device.Comanda.updateClienteAsporto(ref idCliente);

            // notifica dell'associazione alla stampante

            Tavolo tav = device.Comanda.GetTavolo();
            var idSala = device.Comanda.GetSala().id;
            var idTavolo = tav.id;
            string deviceSerialNumber = device.SerialNumber.ToString();

            // Sends SET_ORDER_CUSTOMER to the printer server with the table, the room, the device
            // serial number and the user id, without waiting for processing. The other string
            // arguments are passed empty.
            ServerMessagesSpooler.SendMessageToServerNoWaitMessageProcessing(idTavolo, idSala,
                                                               Due_PrinterServerMessages.SET_ORDER_CUSTOMER,
                                                               String.Empty, String.Empty, String.Empty, deviceSerialNumber, String.Empty,
                                                               String.Empty, String.Empty, String.Empty,
                                                               false, device.User.ID);
        }

        public Due_OrderManCliente GetClienteComanda(Due_OrderManDevice device)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "GetClienteComanda -> impossibile ritornare il cliente comanda per un device nullo");
            }
            // No comanda gives null, while a comanda without a customer gives the sentinel.
            // Callers that need to tell these apart must check for null first.
            if (device.Comanda == null)
            {
                return null;
            }

            easyPOSCliente cliente = device.Comanda.GetClienteAsporto();
            if (cliente == null)
            {
                return CLIENTE_NON_ASSEGNATO;
            }

            // A new wrapper is built on each call, so two calls for a real customer never return
            // the same instance.
            return new Due_OrderManCliente() { ID = cliente.id, Description = cliente.ragioneSociale }; ;
        }

        public bool HasClienteComanda(Due_OrderManDevice device)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "HasClienteComanda -> impossibile verificare il cliente comanda per un device nullo");
            }
            Due_OrderManCliente cliente = GetClienteComanda(device);
            // A missing comanda (null) and the sentinel both count as having no customer.
            return cliente != null && cliente != Due_OrderManDAL.CLIENTE_NON_ASSEGNATO;
        }
    
        #endregion

        #region Listino methods

        public Variazione GetVariazione(string codiceVariazione)
        {
            // Reading Listino loads the price list on first use. The lookup takes the code by ref.
            return Listino.GetVariazioneByCodice(ref codiceVariazione);
        }

        public kTipoVariazione GetTipoVariazione(string tipoVariazione)
        {
            // Enum.Parse is case-sensitive and throws ArgumentException for a name not in
            // kTipoVariazione. It also accepts a numeric string such as "2".
            return (kTipoVariazione)Enum.Parse(typeof(kTipoVariazione), tipoVariazione);
        }

        #endregion

        public Assembly GetEasyPosAssembly()
        {
            // Any type from the library would give the same assembly. Sala is used as the anchor.
            return typeof(Sala).Assembly;
        }

        private Due_OrderManComandaManager ComandaManager
        {
            // Looked up from the pool on every access, not cached.
            get { return Due_ManagersPool.GetManager<Due_OrderManComandaManager>(); }
        }

        #region Configuration Settings

        public int MaxStaticListLength
        {
            get
            {
                // Zero or less means not loaded yet, and ToInt32NotNullable is given 250 as its
                // fallback. If the configured value is 0 or less, it is stored but re-read on
                // every access.
                if (_lazyMaxStaticListLength <= 0)
                {
                    _lazyMaxStaticListLength = ManagerConfigurationSettings["MaxStaticListLength"].ToInt32NotNullable(250);
                }
                return _lazyMaxStaticListLength;
            }
        }

        public bool ResetLastAddedPietanzaAfterAddVariazione
        {
            get
            {
                // A null bool? means the setting has not been read yet. Once read, the value is
                // kept for this instance's lifetime, so a later configuration change needs a new
                // instance.
                if (_lazyResetLastAddedPietanzaAfterAddVariazione == null)
                {
                    _lazyResetLastAddedPietanzaAfterAddVariazione = GetSimpleSetting<bool>("ResetLastAddedPietanzaAfterAddVariazione");
                }
                return _lazyResetLastAddedPietanzaAfterAddVariazione.Value;
            }
        }

        public bool ForceMaxPriceForRowAfterAddVariazione
        {
            get
            {
                if (_lazyForceMaxPriceForRowAfterAddVariazione == null)
                {
                    _lazyForceMaxPriceForRowAfterAddVariazione = GetSimpleSetting<bool>("ForceMaxPriceForRowAfterAddVariazione");
                }
                return _lazyForceMaxPriceForRowAfterAddVariazione.Value;
            }
        }

        public Due_OrderManClientiManager ClientiManager
        {
            get { return Due_ManagersPool.GetManager<Due_OrderManClientiManager>(); }
        }

        public Due_PdaLicenseManager LicenseManager
        {
            get { return Due_ManagersPool.GetManager<Due_PdaLicenseManager>(); }
        }

        public Due_CryptographyManager CryptographicManager
        {
            get { return Due_ManagersPool.GetManager<Due_CryptographyManager>(); }
        }

        public bool UseNativeUdpSender
        {
            get
            {
                if (_lazyUseNativeUdpSender == null)
                {
                    // This flag and the next two choose the NotifyClients channels. All three
                    // default to false, so with no configuration NotifyClients only measures time
                    // and sends nothing.
                    _lazyUseNativeUdpSender = GetAbsoluteSetting<bool>("UseNativeUdpSender", false);
                }
                return _lazyUseNativeUdpSender.Value;
            }
        }

        public bool UseCustomUdpSender
        {
            get
            {
                if (_lazyUseCustomUdpSender == null)
                {
                    _lazyUseCustomUdpSender = GetAbsoluteSetting<bool>("UseCustomUdpSender", false);
                }
                return _lazyUseCustomUdpSender.Value;
            }
        }

        public bool UseWindowsMessagesQueue
        {
            get
            {
                if (_lazyUseWindowsMessagesQueue == null)
                {
                    _lazyUseWindowsMessagesQueue = GetAbsoluteSetting<bool>("UseWindowsMessagesQueue", false);
                }
                return _lazyUseWindowsMessagesQueue.Value;
            }
        }

        /// <summary>
        /// The address the front-office clients are notified at (by default the broadcast address)
        /// </summary>
        public string UdpNotificationAddress
        {
            get { return GetAbsoluteSetting("UdpNotificationAddress", "255.255.255.255"); }
        }

        public TimeSpan UdpMaxRetriesTime
        {
            get
            {
                if (_lazyUdpMaxRetriesTime == null)
                {
                    // The setting is in whole seconds and defaults to 2. For example, 5 becomes a
                    // TimeSpan of 00:00:05.
                    _lazyUdpMaxRetriesTime = TimeSpan.FromSeconds(GetAbsoluteSetting<int>("UdpMaxRetriesTimeSeconds", 2));
                }
                return _lazyUdpMaxRetriesTime.Value;
            }
        }

        #endregion

        #region lazy init

        /// <summary>
        /// Each lazy field stays null, or 0 for the list length, until its accessor first loads it.
        /// </summary>
        private List<Due_CategoriaVariazioniOrderman> _lazyWrapCategorieVariazioni = null;

        private Due_PrinterServerMessagesSpooler _lazyServerMessagesSpooler;

        private Due_EasyPosDbVersionManager _lazyDbVersionManager;

        private List<RegolaMenu> _lazyRegoleMenu = null;

        /// <summary>
        /// Typed dynamic so the library object's members are bound at run time.
        /// </summary>
        private dynamic _lazyPizzeria = null;

        private dynamic _lazyListino = null;

        private Sala[] _lazySale = null;

        private List<MenuDelGiorno> _lazyMenuDelGiorno = null;

        private Categoria[] _lazyCategorie = null;

        private categoriaVariazioni[] _lazyCategorieVariazioni = null;

        private centriProduzione _lazyCentriProduzione = null;

        private int _lazyMaxStaticListLength = 0;

        private bool? _lazyResetLastAddedPietanzaAfterAddVariazione = null;

        private bool? _lazyForceMaxPriceForRowAfterAddVariazione = null;

        private easyPOSAnagrafiche _anagraficheHandlerDontRemoveMe = null;

        private TimeSpan? _lazyUdpMaxRetriesTime = null;

        private bool? _lazyUseNativeUdpSender = null;

        private bool? _lazyUseCustomUdpSender = null;

        private bool? _lazyUseWindowsMessagesQueue = null;

        #endregion

        #region Listino/Preorder lazy methods

        public List<Due_CategoriaVariazioniOrderman> WrapCategorieVariazioni
        {
            get
            {
                // Double-checked locking: the outer test skips the lock once the list is built,
                // and the inner test stops a thread that was waiting on the lock from building it
                // a second time.
                if (_lazyWrapCategorieVariazioni == null)
                {
                    lock (_lockWrapCategorieVariazioni)
                    {
                        if (_lazyWrapCategorieVariazioni != null)
                        {
                            return _lazyWrapCategorieVariazioni;
                        }

                        var wrapCategorieVariazioni = new List<Due_CategoriaVariazioniOrderman>();

                        // Reading CategorieVariazioni here can load Listino, and the loop follows
                        // that capped array.
                        for (int i = 0; i < CategorieVariazioni.Length; i++)
                        {
                            var cat = CategorieVariazioni[i];
                            // Each code is four bytes: the prefix, 1, 1, and the 1-based index of
                            // the category. For example, the third category gets {107, 1, 1, 3}
                            // before ToPolyString converts it. The byte cast wraps after index
                            // 255.
                            var catVarList = new byte[] { CODE_CATEGORIA_VARIAZIONI_PREFIX, 1, 1, 0x01 };

                            catVarList[3] = (byte)(i + 1);

                            var codice = catVarList.ToPolyString();

                            wrapCategorieVariazioni.Add(new Due_CategoriaVariazioniOrderman()
                                {
                                    Categoria = cat,
                                    CodiceOrderman = codice,
                                });
                        }

                        // Published only when complete, so a reader outside the lock never sees a
                        // partial list.
                        _lazyWrapCategorieVariazioni = wrapCategorieVariazioni;
                    }
                }

                return _lazyWrapCategorieVariazioni;
            }
        }

        public ListinoPietanze Listino
        {
            get
            {
                // Loaded once. The version check runs only on this first load, and its result is
                // only logged.
                if (_lazyListino == null)
                {
                    _lazyListino = new ListinoPietanzeClass();
                    _lazyListino.loadEx();

                    if (_log.IsWarnEnabled)
                    {
                        _log.WarnFormat("Caricati {0} categorie di pietanze", _lazyListino.categorie.Count());
                        _log.WarnFormat("Caricate {0} pietanze", _lazyListino.pietanze.Count());
                        _log.WarnFormat("Caricati {0} categorie di variazioni", _lazyListino.CatVariazioni.Count());
                        _log.WarnFormat("Caricati {0} menu del giorno", _lazyListino.MenuDelGiorno.Count());
                    }

                    IsCompatibileEasyPosVersion();
                }
                return _lazyListino;
            }
        }

        private dynamic Pizzeria
        {
            get
            {
                if (_lazyPizzeria == null)
                {
                    dynamic pizzeria = new PizzeriaClass();
                    pizzeria.loadEx();

                    // Checked before caching, so a load without sale throws now and the next
                    // access tries again with a new PizzeriaClass.
                    if (pizzeria.sale == null)
                    {
                        throw new InvalidOperationException("Cannot correctly load _lazyPizzeria.sale");
                    }

                    if (_log.IsWarnEnabled)
                    {
                        _log.WarnFormat("Caricate {0} sale", pizzeria.sale.Count());
                    }

                    _lazyPizzeria = pizzeria;
                }

                return _lazyPizzeria;
            }
        }

        public List<MenuDelGiorno> MenuDelGiorno
        {
            get
            {
                if (_lazyMenuDelGiorno == null)
                {
                    // The list is cached even when Listino.MenuDelGiorno is null, in which case it
                    // stays empty from then on.
                    _lazyMenuDelGiorno = new List<MenuDelGiorno>();

                    if (Listino != null)
                    {
                        if (Listino.MenuDelGiorno != null)
                        {
                            foreach (MenuDelGiorno menu in Listino.MenuDelGiorno)
                            {
                                _lazyMenuDelGiorno.Add(menu);
                            }
                        }
                    }
                }

                return _lazyMenuDelGiorno;
            }
        }

        public Categoria[] Categorie
        {
            get
            {
                if (_lazyCategorie == null)
                {
                    // Returning null here does not cache anything, so a later call tries again.
                    if (Listino == null)
                    {
                        return null;
                    }

                    if (Listino.categorie == null)
                    {
                        return null;
                    }
                   
                    // Menu-of-the-day entries come first as built categories, then the real
                    // categories follow, all counted against the same MaxStaticListLength cap. For
                    // example, with a cap of 250 and 10 menus, at most 240 real categories are
                    // added.
                    var categorie = new List<Categoria>();

                    VBA.Collection menu = Listino.MenuDelGiorno;
                    for (int i = 1; i <= menu.Count(); i++)
                    {
                        object key = i;
                        MenuDelGiorno temp = (MenuDelGiorno)menu.Item(ref key);

                        // Creiamo una nuova categoria e le associamo le pietanze del menu direttamente
                        string descrizione = temp.descrizione;
                        double markupPerc = 0;
                        // These locals exist because loadEx takes every argument by ref. zero,
                        // descrizione and markupPerc are each reused for several parameters.
                        Array descrizioni = new descrizioneElemento[4];
                        int idSistema = -999;
                        int zero = 0;
                        short tipoStampa = 0;
                        bool inToscana = false;
                        bool isBarCategoria = false;
                        bool silentFlag = false;
                        bool flagTracciabilita = false;
                        bool altroFlag = false;
                        int idIva = 0;
                        int idPortata = -1;

                        Categoria cat = new CategoriaClass();
                        cat.loadEx(ref idSistema, ref descrizione, ref zero, ref zero,
                                    ref zero, ref descrizione, ref markupPerc, ref markupPerc, ref zero,
                                    ref descrizioni, ref zero, ref tipoStampa, ref inToscana, ref isBarCategoria,
                                    ref silentFlag, ref flagTracciabilita, ref altroFlag, ref idIva, ref idPortata);

                        // Marks the built category as a menu of the day, records its menu id, and
                        // uses the menu's detail list as its pietanze.
                        cat.EASYORDER_isMenuDelGiorno = true;
                        cat.EASYORDER_idMenuDelGiorno = temp.IdMenu;

                        cat.pietanzeCategoria = temp.dettaglioPietanze;

                        categorie.Add(cat);

                        // Reaching the cap caches and returns the list built so far, skipping the
                        // remaining menus and every real category.
                        if (categorie.Count >= MaxStaticListLength)
                        {
                            _lazyCategorie = categorie.ToArray(); // avoid long pietanze enumeration!
                            return _lazyCategorie;
                        }
                    }

                    VBA.Collection cats = Listino.categorie;

                    for (int i = 1; i <= cats.Count(); i++)
                    {
                        object key = i;
                        categorie.Add((Categoria)cats.Item(ref key));

                        // The same cap applies to the combined count of menus and real categories.
                        if (categorie.Count >= MaxStaticListLength)
                        {
                            _lazyCategorie = categorie.ToArray(); // avoid long pietanze enumeration!
                            return _lazyCategorie;
                        }
                    }

                    _lazyCategorie = categorie.ToArray(); // avoid long pietanze enumeration!
                    return _lazyCategorie;
                }

                return _lazyCategorie;
            }
        }

        public categoriaVariazioni[] CategorieVariazioni
        {
            get
            {
                if (_lazyCategorieVariazioni == null)
                {
                    // Returns null without caching when the price list has no CatVariazioni
                    // collection.
                    if (Listino.CatVariazioni == null)
                    {
                        return null;
                    }
                    VBA.Collection categorie = Listino.CatVariazioni;
                    // Copies the first min(count, cap) entries, turning the collection's 1-based
                    // keys into 0-based slots. For example, 300 entries with the default cap give
                    // 250.
                    int count = new[] { categorie.Count(), MaxStaticListLength }.Min();
                    _lazyCategorieVariazioni = new categoriaVariazioni[count];

                    for (int i = 0; i < count; i++)
                    {
                        object key = i + 1;
                        _lazyCategorieVariazioni[i] = (categoriaVariazioni)categorie.Item(ref key);
                    }
                }

                return _lazyCategorieVariazioni;
            }
        }

        public Categoria GetCategoriaPietanza(RigaComanda riga)
        {
            if (riga == null)
            {
                throw new ArgumentNullException("riga", "Unable to get a Categoria for a null riga");
            }

            if (Listino.categorie == null)
            {
                return null;
            }

            VBA.Collection list = Listino.categorie;
            // Scans only the first MaxStaticListLength real categories and returns the first whose
            // idCategoria matches the row's dish. A category past the cap gives null. The
            // menu-of-the-day categories from Categorie are not searched.
            int count = new[] { list.Count(), MaxStaticListLength }.Min();
            for (int i = 0; i < count; i++)
            {
                object key = i + 1;
                Categoria cat = (Categoria)list.Item(ref key);

                if (cat.idCategoria == riga.pietanzaAssociata.idCategoria)
                {
                    // ok, equal category id
                    return cat;
                }
            }

            return null;
        }

        public bool HasCategoriaVariazioni(Categoria cat, categoriaVariazioni categoriaVar)
        {
            if (cat == null)
            {
                throw new ArgumentNullException("cat", "Unable to check with a null categoria");
            }
            if (categoriaVar == null)
            {
                throw new ArgumentNullException("categoriaVar", "Unable to check with a null categoria variazione");
            }

            // Only the categorie variazioni that GetCategorieVariazioni can resolve for this
            // category take part in the check.
            categoriaVariazioni[] catVars = GetCategorieVariazioni(cat);
            if (catVars == null)
            {
                return false;
            }
            foreach (categoriaVariazioni catVar in catVars)
            {
                // Matches by reference or by id, so a separately loaded object with the same id
                // still counts.
                if (catVar == categoriaVar || catVar.id == categoriaVar.id)
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Check if categoria has that variazione
        /// </summary>
        public bool HasVariazione(Categoria cat, Variazione var)
        {
            if (cat == null)
            {
                throw new ArgumentNullException("cat", "Unable to check with a null categoria");
            }
            if (var == null)
            {
                throw new ArgumentNullException("var", "Unable to check with a null variazione");
            }

            categoriaVariazioni[] categorieVariazioni = GetCategorieVariazioni(cat);
            if (categorieVariazioni == null)
            {
                return false;
            }
            foreach (categoriaVariazioni catVar in categorieVariazioni)
            {
                // Searches every variazione of every resolved category and stops at the first
                // match by reference or id.
                foreach (Variazione catVarVar in catVar.variazioni)
                {
                    if (catVarVar == var || catVarVar.id == var.id)
                    {
                        return true;
                    }
                }
            }

            return false;
        }

        public Comanda GetComanda(Tavolo t)
        {
            // Reading Listino makes sure the price list is loaded before the table builds its
            // comanda from it.
            return t.LoadComanda(Listino);
        }

        #endregion

        #region ToString

        public string ToString()
        {
            return "TEST DAL";
        }

        #endregion

        #region Supported Devices

        public bool IsSupportedDeviceSerialNumber(int serialNumber)
        {
            // test di connessione e query
            CryptographicManager.Encrypt(serialNumber.ToString(), Due_CryptographyManager.CRYPTO_KEY);

            List<string> aliasNames;
            IDbConnection connection = GetNewConnection();
            // The license check receives a new connection object and the serial number as decimal
            // text, so 123456 becomes "123456".
            bool isSupported = LicenseManager.IsSupportedDevice(connection, serialNumber.ToString(), out aliasNames);

            return isSupported;
        }

        #endregion

        #region Preorder methods

        public void GetPreorderInfoByRoom(int roomId, out int roomPreorderCount, out int totalPreorderCount)
        {
            // The outputs are set to 0 first, so they are defined even when the procedure returns
            // no row.
            roomPreorderCount = 0;
            totalPreorderCount = 0;

            using (var connection = GetNewConnection())
            {
                connection.Open();

                using (var command = connection.CreateCommand())
                {
                    command.CommandText = "oman.RecuperaInfoPreordiniPerSala";
                    command.CommandType = CommandType.StoredProcedure;

                    var param = Due_DbUtils.AddParameter(command, "@idSala", DbType.Int64, ParameterDirection.Input);
                    param.Value = roomId;

                    using (var reader = command.ExecuteReader())
                    {
                        if (reader.Read())
                        {
                            // Unboxing with (int) needs both columns to come back as 32-bit
                            // integers. Another numeric type or DBNull throws
                            // InvalidCastException.
                            roomPreorderCount = (int)reader["NumeroPreordiniInSala"];
                            totalPreorderCount = (int)reader["NumeroPreordiniInTotale"];
                        }
                    }
                }
            }
        }

        #endregion

        #region Notification methods

        public Due_UdpMessagesManager UdpMessagesManager
        {
            get
            {
                return Due_ManagersPool.GetManager<Due_UdpMessagesManager>();
            }
        }

        public void NotifyClients()
        {
            var time1 = DateTime.Now;

            // 1) EasyPOS native way to notify clients (updating shared memory)
            if (UseNativeUdpSender)
            {
                if (_log.IsInfoEnabled) { _log.Info("NotifyClients: EasyPOS Native mode"); }
                // The channels are independent: every enabled one runs, in this order, and an
                // exception in one stops the ones after it.
                Pizzeria.NotificaAggiornamentoStatoTavoli();
            }

            // 2) Manual way to notify clients (notify clients via udp)
            string message;
            if (UseCustomUdpSender)
            {
                // The message is MODIFIED_TAV_STATE, then the separator "$%$", then this machine's
                // first local IP address as text.
                message = Due_PrinterServerMessages.MODIFIED_TAV_STATE + "$%$" + Due_NetUtils.GetFirstLocalIpAddress().ToString("0.0.0.0");
                if (_log.IsInfoEnabled) { _log.Info("NotifyClients: EasyOrder UDP Sender -> " + message); }
                // Sent to UdpNotificationAddress with the fixed number 6342, passing
                // UdpMaxRetriesTime as the time argument.
                UdpMessagesManager.SendMessage(UdpNotificationAddress, 6342, message, true, true, false, UdpMaxRetriesTime);
            }

            // 3) Windows messages queue
            if (UseWindowsMessagesQueue)
            {
                message = Due_PrinterServerMessages.MODIFIED_TAV_STATE;
                if (_log.IsInfoEnabled) { _log.Info("NotifyClients: Windows Messages Queue to '" + FrontOfficeWindowTitle + "' -> " + message); }
                // The window is looked up by FrontOfficeWindowTitle on every notification, so the
                // title setting must match the front-office window's title.
                var handle = WindowsMessagesSender.GetWindowHandle(null, FrontOfficeWindowTitle, null);
                WindowsMessagesSender.SendWindowsStringMessage(handle, 0, message);
            }

            var time2 = DateTime.Now;
            // Logs the wall-clock time spent across all enabled channels.
            if (_log.IsDebugEnabled) { _log.DebugFormat("NotifyClients: STARTED ON '{0}'; COMPLETED ON '{1}'; RUNNING TIME = '{2}'", time1, time2, time2 - time1); }
        }

        public Due_WindowsMessagesSender WindowsMessagesSender
        {
            get
            {
                return Due_ManagersPool.GetManager<Due_WindowsMessagesSender>();
            }
        }

        #endregion

        #region Categorie Variazioni

        public categoriaVariazioni[] GetCategorieVariazioni(Categoria cat)
        {
            if (cat == null)
            {
                throw new ArgumentNullException("cat", "Unable to get categorie variazioni for a null categoria");
            }

            if (cat.idCategorieVariazioni == null)
            {
                // The category's list of ids is loaded on demand the first time it is needed.
                cat.loadCategorieVariazioni();
            }
            // An empty or missing CatVariazioni gives null, which the Has* methods treat as "no
            // match".
            if (Listino.CatVariazioni == null || Listino.CatVariazioni.Count() == 0)
            {
                if (_log.IsErrorEnabled) { _log.Error("Listino.CatVariazioni == null || Listino.CatVariazioni.Count() == 0 per categoria pietanze " + cat.descrizione); }
                return null;
            }

            var categorieVariazioni = new List<categoriaVariazioni>();
            VBA.Collection idCategorieVariazioni = cat.idCategorieVariazioni;
            // At most MaxStaticListLength ids are examined. The collection's keys run from 1,
            // hence idx = c + 1.
            var count = new[] { idCategorieVariazioni.Count(), MaxStaticListLength }.Min();
            for (int c = 0; c < count; c++)
            {
                // get the list of each categoria variazione
                int idx = c + 1;
                object key = idx;
                // Each id is looked up under the key "C_" plus the id, so id 12 becomes "C_12".
                // The same key object then switches from the index to that string.
                string keyString = "C_" + idCategorieVariazioni.Item(ref key);
                key = keyString;

                try
                {
                    if (_log.IsDebugEnabled)
                    {
                        string msg = String.Format(GetLocalizedString("GetCategorieVariazioni.Info1"),
                                                   c, keyString,
                                                   cat.descrizione, cat.idCategoria, cat.idCategorieVariazioni,
                                                   count, idCategorieVariazioni.Count(),
                                                   Listino.CatVariazioni.Count()
                                                   );
                        _log.Debug(msg);
                    }

                    // Existence is checked first, so an id without a matching category is skipped
                    // silently. Any exception is logged, and the loop continues with the next id.
                    if (Listino.EsisteCategoriaVariazioni(key as string))
                    {
                        // go on only if there exist the variazioni
                        categoriaVariazioni catVar = (categoriaVariazioni)Listino.CatVariazioni.Item(ref key);
                        categorieVariazioni.Add(catVar);
                    }
                }
                catch (Exception ex)
                {
                    string msg = String.Format(GetLocalizedString("GetCategorieVariazioni.Error1"),
                                                   c, keyString,
                                                   cat.descrizione, cat.idCategoria, cat.idCategorieVariazioni,
                                                   count, idCategorieVariazioni.Count(),
                                                   Listino.CatVariazioni.Count()
                                                   );
                    if (_log.IsErrorEnabled) { _log.Error(msg, ex); }
                }
            }

            // Returns an array, which can be empty when none of the ids resolve.
            return categorieVariazioni.ToArray(); // avoid long lists
        }

        public categoriaVariazioni GetCategoriaVariazioni(int idCategoria)
        {
            var c = Listino.CatVariazioni;
            if (c == null)
            {
                return null;
            }

            try
            {
                // Uses the same "C_" key scheme as GetCategorieVariazioni. Here any lookup failure
                // is rethrown as InvalidOperationException wrapping the original error.
                var keyString = "C_" + idCategoria; ;
                object key = keyString;
                return (categoriaVariazioni)c.Item(ref key);
            }
            catch(Exception ex)
            {
                var msg = String.Format(GetLocalizedString("GetCategorieVariazioni.Error2"), idCategoria);
                if (_log.IsDebugEnabled) { _log.Error(msg); }
                throw new InvalidOperationException(msg, ex);
            }
        }

        #endregion

        #region Sale/Tavoli

        public Sala[] GetSale(bool forceRefresh)
        {
            // Once loaded, the cached array is always returned. forceRefresh only asks each Sala
            // to refresh its state and never reloads the list of rooms.
            if (_lazySale != null)
            {
                if (forceRefresh)
                {
                    // Passed by ref, hence the local variable.
                    bool isRefreshSpecificati = true;
                    foreach (var s in _lazySale)
                    {
                        s.refreshStatoSala(ref isRefreshSpecificati);
                    }
                }
                return _lazySale;
            }

            if (this.Pizzeria.sale == null)
            {
                return null;
            }

            // Only the first MaxStaticListLength rooms are kept, taken from the 1-based
            // collection.
            int count = Due_MathUtils.Min(this.Pizzeria.sale.Count(), MaxStaticListLength);
            _lazySale = new Sala[count];
            for (int s = 0; s < count; s++)
            {
                object idx = s + 1;
                Sala sala = (Sala)this.Pizzeria.sale.Item(ref idx);

                _lazySale[s] = sala;
            }

            return _lazySale;
        }

        public void RefreshStatoTavoli(int idSala, int[] idTavoli)
        {
            // Builds the cache the same way GetSale does when it is still empty, and returns
            // silently if Pizzeria has no sale.
            if (_lazySale == null)
            {
                if (this.Pizzeria.sale == null)
                {
                    return;
                }

                int count = Due_MathUtils.Min(this.Pizzeria.sale.Count(), MaxStaticListLength);
                _lazySale = new Sala[count];
                for (int s = 0; s < count; s++)
                {
                    object idx = s + 1;
                    Sala sala = (Sala)this.Pizzeria.sale.Item(ref idx);

                    _lazySale[s] = sala;
                }
            }

            // The ids are joined with commas, so {4, 7, 9} becomes "4,7,9". First throws
            // InvalidOperationException when no cached Sala has idSala, including a room beyond
            // the cap.
            string tavoliList = String.Join(",", idTavoli);
            _lazySale.Where(s => s.GetId() == idSala).First().refreshStatoSalaListaIdTavoliSpecificati(ref tavoliList);
        }

        #endregion

        #region Centri produzione

        public centriProduzione CentriProduzione
        {
            get
            {
                if (_lazyCentriProduzione == null)
                {
                    _lazyCentriProduzione = new centriProduzioneClass();
                    // Loaded once and kept for the instance's lifetime. The count is logged only
                    // at warn level.
                    _lazyCentriProduzione.load();

                    if (_log.IsWarnEnabled)
                    {
                        _log.WarnFormat("Caricati {0} centri di produzione", _lazyCentriProduzione.centriProduzione.Count());
                    }
                }
                return _lazyCentriProduzione;
            }
        }

        #endregion

        #region Clienti

        public Due_OrderManCliente[] GetClientiBySearchString(string searchString)
        {
            return ClientiManager.FindClientiBySearchString(searchString);
        }

        #endregion

        #region Sottotavoli

        public bool IsSottotavoliAttivi(Tavolo tavolo)
        {
            if (tavolo == null)
            {
                throw new Due_OrderManException(GetLocalizedString("IsSottotavoliAttivi.Error1"));
            }

            return tavolo.SottoTavoli_Attivi;
        }

        public bool ToggleAttivazioneSottotavoli(Due_OrderManDevice device, Tavolo tavolo)
        {
            if (tavolo == null)
            {
                throw new Due_OrderManException(GetLocalizedString("ToggleAttivazioneSottotavoli.Error1"));
            }

            // The table is reloaded before the checks, so they see its freshly loaded state and
            // not the cached one.
            tavolo.Reload();
            var t = tavolo.GetSottoTavoliAssociati();

            // The checks run in order: locked, no associated sub-tables, deactivated, then being
            // served or recalled. Each has its own localized error.
            if (tavolo.IsBloccato())
            {
                throw new Due_OrderManException(GetLocalizedString("ToggleAttivazioneSottotavoli.Error2"));
            }

            if (t.Count() == 0)
            {
                throw new Due_OrderManException(GetLocalizedString("ToggleAttivazioneSottotavoli.Error3"));
            }

            if (tavolo.IsDisattivo())
            {
                throw new Due_OrderManException(GetLocalizedString("ToggleAttivazioneSottotavoli.Error4"));
            }

            if (tavolo.statoTavolo == statiTavolo.Tavolo_StaServendo
                || tavolo.statoTavolo == statiTavolo.Tavolo_Richiamato)
            {
                throw new Due_OrderManException(GetLocalizedString("ToggleAttivazioneSottotavoli.Error5"));
            }
            else
            {
                var tavoliString = String.Empty;
                // The message asks for the opposite of the current SottoTavoli_Attivi value. The
                // flag itself is not changed locally.
                if (!tavolo.SottoTavoli_Attivi)
                {
                    tavoliString = String.Format(Due_PrinterServerMessages.TOGGLE_SUB_TABLES_ACTIVATE_FORMAT, tavolo.id);
                }
                else
                {
                    tavoliString = String.Format(Due_PrinterServerMessages.TOGGLE_SUB_TABLES_DEACTIVATE_FORMAT, tavolo.id);
                }

                IDbConnection connection = GetNewConnection();

                ServerMessagesSpooler.SendMessageToServerNoWaitMessageProcessing(-1, -1, Due_PrinterServerMessages.TOGGLE_SUB_TABLES, String.Empty, tavoliString, String.Empty,
                                                                                              device.SerialNumber.ToString(), String.Empty, String.Empty, String.Empty, String.Empty,
                                                                                              false, device.User.ID);
                // Returns true once the message has been sent. Every refusal arrives as an
                // exception, never as false.
                return true;
            }
        }

        #endregion

        #region Blocco dei tavoli

        public bool IsTavoloBloccato(Comanda comanda)
        {
            if (comanda == null)
            {
                return false;
            }
            return IsTavoloBloccato(comanda.GetTavolo());
        }

        public bool IsTavoloBloccato(Tavolo tavolo)
        {
            if (tavolo == null)
            {
                return false;
            }
            statiTavolo stato = tavolo.statoTavolo;

            // These three states count as locked whatever the bloccato flag says. For any other
            // state, IsBloccato decides.
            if (stato == statiTavolo.Tavolo_StaBloccato) return true;
            if (stato == statiTavolo.Tavolo_Pagato) return true;
            if (stato == statiTavolo.Tavolo_ReportVoU) return true;

            return tavolo.IsBloccato();
        }

        public void SbloccaTavolo(Comanda comanda)
        {
            if (comanda == null)
            {
                return;
            }
            SbloccaTavolo(comanda.GetTavolo());
        }

        public void BloccaTavolo(Comanda comanda)
        {
            if (comanda == null)
            {
                return;
            }
            BloccaTavolo(comanda.GetTavolo());
        }

        public void SbloccaTavolo(Tavolo tavolo)
        {
            SetTavoloOnWorking(tavolo, false);
        }

        public void BloccaTavolo(Tavolo tavolo)
        {
            SetTavoloOnWorking(tavolo, true);
        }

        private void SetTavoloOnWorking(Tavolo tavolo, bool onWorking)
        {
            if (tavolo == null)
            {
                return;
            }
            using (IDbConnection connection = GetNewConnection())
            {
                // Writes 1 or 0 to the database, with -1 for the next argument, and disposes the
                // connection after the update.
                Due_OrderManTavoloUtils.AggiornaStatoTavolo(tavolo.idSala, tavolo.id, onWorking ? 1 : 0, -1, connection);
            }
            // The local flag is set only after the database write returns, so a failed update
            // leaves the table object and the clients unchanged.
            tavolo.bloccato = onWorking;
            NotifyClients();
        }

        public bool HasValidTavoloComanda(Due_OrderManDevice device)
        {
            // Short-circuit evaluation keeps each check from running unless the object before it
            // exists.
            return device != null
                && device.Comanda != null
                && device.Comanda.GetSala() != null
                && device.Comanda.GetTavolo() != null;
        }
        #endregion

        #region Security

        public bool ForceDbUpdate()
        {
            return false;
        }

        #endregion
    }
}
