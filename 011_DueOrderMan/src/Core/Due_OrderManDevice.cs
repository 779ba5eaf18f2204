/*
 * Holds the session state of one order-taking device: its logged-in user, the selected room, table
 * and order, the items and category selections on screen, a keyboard buffer, a history of state
 * strings, GUI refresh modes for each command type, and numbered macro slots. Most property
 * setters store the new value and call OnChanged only when it differs from the old one, comparing
 * object-typed values by reference. Managers come from Due_ManagersPool and two are cached in
 * static fields shared by every device. Settings calls are passed to that manager. Each power-on
 * is timestamped, and too many power-ons in a short span trigger Reset. Key codes pressed on the
 * device map to absolute positions in a flat list of order rows and their variations, and the item
 * methods act on that list.
 */
using System.Collections.Generic;
using System.Text;
using Due.Utils;
using Due.OrderMan.Core.Entities;
using log4net;
using System;
using Due.Security;
using Due.Sys;
using Due.OrderMan.DAL;
using System.Collections;
using zennoLia;
using System.Drawing;

using System.Xml.Serialization;

namespace Due.OrderMan.Core
{
    /// <summary>
    /// Devices are ordered by SerialNumber alone. XmlSerializer works from public properties, so
    /// the XmlElement and XmlIgnore attributes on the properties decide what appears in XML output,
    /// not the NonSerialized marks on the fields.
    /// </summary>
    public class Due_OrderManDevice: Due_MonitoredObject, IComparable, IComparable<Due_OrderManDevice>, Due_IOrderManComandaContainer, Due_IOrderManTavoloContainer, Due_ISettingsRetriever, Due_IOrderManDeviceGui
    {        
        /// <summary>
        /// One logger is shared by all instances. It is used for the permission-denied warnings in
        /// RemoveItem.
        /// </summary>
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_OrderManDevice));
        #region Fields

        /// <summary>
        /// Static, so the cached order manager is shared by every device instance. It is filled on
        /// the first read of ComandaManager.
        /// </summary>
        [NonSerialized]
        private static Due_OrderManComandaManager _lazyComandaManager;

        /// <summary>
        /// Static cache for the manager returned by Manager. Every settings call goes through it,
        /// so it is also shared across devices.
        /// </summary>
        [NonSerialized]
        private static Due_IBaseManager _lazyManager;        

        [NonSerialized]
        private string _keyboardBuffer = string.Empty;

        /// <summary>
        /// Current state string. The State setter appends every assignment to _statesHistory.
        /// </summary>
        [NonSerialized]
        private string _state = string.Empty;

        [NonSerialized]
        private string _lastResumableState;
                
        [NonSerialized]
        private bool _isLoggedIn;

        [NonSerialized]
        private Due_OrderManUser _user;

        /// <summary>
        /// Grows by one entry on every State assignment, even when the value repeats. Reset appends
        /// an empty entry rather than clearing the list.
        /// </summary>
        [NonSerialized]
        private readonly List<string> _statesHistory = new List<string>();

        [NonSerialized]
        private Sala _sala;

        [NonSerialized]
        private Sala _salaDefault;

        [NonSerialized]
        private Tavolo _tavolo;

        [NonSerialized]
        private Due_OrderManManagerEventArgs _lastEvent;        

        /// <summary>
        /// Starts at 1, and Reset restores 1. The same holds for _famigliaComandaAttiva below.
        /// </summary>
        [NonSerialized]
        private int _turnoAttivo = 1;        

        [NonSerialized]
        private int _famigliaComandaAttiva = 1;        

        [NonSerialized]
        private Comanda _comanda;

        [NonSerialized]
        private object _comandaSelectedItem;

        /// <summary>
        /// Absolute index of the first order item in the visible page. UpdateComandaWindow keeps it
        /// a multiple of _comandaWindowSize, and GetAbsoluteComandaItemIndex adds key offsets to
        /// it.
        /// </summary>
        [NonSerialized]
        private int _comandaWindowIndexOffset;

        /// <summary>
        /// Number of order items shown per page. It is used for window bounds and page rounding.
        /// </summary>
        [NonSerialized]
        private int _comandaWindowSize = 8;

        [NonSerialized] 
        private bool _isWaitingUserInput;  

        [NonSerialized]
        private Categoria _categoriaPietanze;

        [NonSerialized]
        private Pietanza _lastAddedPietanza;

        [NonSerialized]
        private int _turnoOfLastAddedPietanza;

        [NonSerialized]
        private int _famigliaOfLastAddedPietanza;

        [NonSerialized]
        private int? _idMenuDelGiornoOfLastAddedPietanza;

        [NonSerialized]
        private bool _isOpen;

        [NonSerialized]
        private categoriaVariazioni _categoriaVariazioniAggiunteSelectedItem;

        [NonSerialized]
        private categoriaVariazioni _selectedCategoriaVariazioniDiminuzioni;

        [NonSerialized]
        private categoriaVariazioni _categoriaVariazioniSelectedItem;

        [NonSerialized]
        private Due_OrderManDevicePowerState _powerState;

        [NonSerialized]
        private Bitmap _lastFaxImage;

        [NonSerialized]
        private bool _faxEnabled;

        [NonSerialized]
        private bool _isPricesVisible;

        [NonSerialized]
        private bool _isDataLoaded;
        
        [NonSerialized]
        private short _lastKeyCode;

        [NonSerialized]
        private short _lastUnhandledKeyCode;

        [NonSerialized]
        private short  _lastScanCode;

        [NonSerialized]
        private bool _isListOpenedOnDisplay;

        /// <summary>
        /// Keyed by the full type name of a command. A missing key is read as DontRender by
        /// GetGuiRefreshPendingMode, but as "refresh needed" by IsRefreshNeededForGui and
        /// IsTouchDefinitionNeededForGui.
        /// </summary>
        [NonSerialized]
        private readonly SortedDictionary<string, Due_RefreshPendingMode> _guiRefreshPending =
            new SortedDictionary<string, Due_RefreshPendingMode>();


        [NonSerialized]
        private bool _renderingEnabled = true;

        /// <summary>
        /// Maps macro numbers to commands, kept sorted by number. AddMacroFor always appends after
        /// the highest number in use, and the same command may own several numbers.
        /// </summary>
        [NonSerialized]
        private readonly SortedDictionary<int, Due_IOrderManCommand> _macroLocations = new SortedDictionary<int, Due_IOrderManCommand>();

        /// <summary>
        /// SafeAddKeyToCodesForLists keeps this list free of duplicates. Direct Add calls through
        /// KeyCodesForLists do not check.
        /// </summary>
        [NonSerialized]
        private readonly List<short> _keyCodesForLists = new List<short>();

        /// <summary>
        /// Free-form per-device flags. The Comanda setter and ResetGuiRefreshPendingMode set
        /// rendering entries here to null, and Reset clears the whole table.
        /// </summary>
        [NonSerialized]
        private readonly Hashtable _propertyBag = new Hashtable();

        /// <summary>
        /// Emptied by ClearPendingBuffers and by Reset.
        /// </summary>
        [NonSerialized]
        private readonly List<Due_OrderManPietanzaAddingDescriptor> _pendingPietanze = new List<Due_OrderManPietanzaAddingDescriptor>();

        [NonSerialized]
        private readonly List<Due_OrderManVariazioneAddingDescriptor> _pendingVariazioni = new List<Due_OrderManVariazioneAddingDescriptor>();

        [NonSerialized]
        private string _currentProductCode;

        /// <summary>
        /// Not marked NonSerialized, unlike most fields. ExecuteResetIfNeeded sets it to true after
        /// a forced reset, and Reset sets it back to false.
        /// </summary>
        private bool _justForcedReset;

        [NonSerialized]
        private string _menuCardSchemaName = "";

        /// <summary>
        /// Holds one timestamp per assignment of ON to PowerState. ExecuteResetIfNeeded reads it,
        /// and Reset empties it so counting starts over.
        /// </summary>
        private List<DateTime> _powerOnDates = new List<DateTime>();

        /// <summary>
        /// With the default counter of 3, a reset happens when three power-ons fall within less
        /// than 12 seconds.
        /// </summary>
        [NonSerialized]
        private TimeSpan _autoResetInterval = TimeSpan.FromSeconds(12);

        /// <summary>
        /// How many recent power-on timestamps ExecuteResetIfNeeded spans. It must be at least 1 so
        /// that the index Count - counter stays inside the list.
        /// </summary>
        [NonSerialized]
        private int _autoResetCounterForSequentialPowerOnEvents = 3;

        #endregion

        #region Ctor
        /// <summary>
        /// Leaves every field at its initializer. SerialNumber and Model stay unset, and
        /// IsPricesVisible is not read from settings.
        /// </summary>
        protected Due_OrderManDevice()
        {
        }

        public Due_OrderManDevice(int serialNumber, string model)
        {
            SerialNumber = serialNumber;
            Model = model;
            // This reads the setting through Manager, which resolves the static manager from the
            // pool on first use. If the setting is true, the setter raises OnChanged, because the
            // field starts as false.
            IsPricesVisible = GetAbsoluteSetting<bool>("IsPricesVisible");
        }

        #endregion

        #region Public properties

        [XmlElement]
        public string Model { get; set; }

        [XmlIgnore]
        public Due_OrderManComandaManager ComandaManager
        {
            // The manager is fetched from the pool only while the static cache is null. After the
            // first non-null result, every device returns that same instance.
            get 
            {
                if (_lazyComandaManager == null)
                {
                    _lazyComandaManager = Due_ManagersPool.GetManager<Due_OrderManComandaManager>();
                } 
                return _lazyComandaManager; 
            }
        }

        [XmlIgnore]
        public Due_SecurityMappedManager SecurityManager
        {
            // Not cached: each read asks the pool again. A missing manager turns into
            // InvalidOperationException here instead of a null returned to the caller.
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

        [XmlElement]
        public TimeSpan AutoResetInterval
        {
            get { return _autoResetInterval; }
            set { _autoResetInterval = value; }
        }

        [XmlElement]
        public int AutoResetCounterForSequentialPowerOnEvents
        {
            get { return _autoResetCounterForSequentialPowerOnEvents; }
            set { _autoResetCounterForSequentialPowerOnEvents = value; }
        }

        [XmlIgnore]
        public Due_IBaseManager Manager
        {
            get
            {
                // The manager is resolved by a fully qualified type name string. The result is
                // cached only if it is non-null, so a null result leads to another pool lookup on
                // the next read.
                if (_lazyManager == null)
                {
                    _lazyManager = Due_ManagersPool.GetManager(@"Due.OrderMan.Max.Implementors.Due_OrderManManagerMax");
                }
                return _lazyManager;
            }
        }

        [XmlElement]
        public int SerialNumber { get; set; }

        [XmlElement]
        public decimal TotaleComanda
        {
            get
            {
                // With no current order the total is 0. Otherwise the amount from
                // Due_ComandaUtils.GetImportoComanda is cast to decimal.
                if (Comanda == null)
                {
                    return 0M;
                }
                return (decimal)Due_ComandaUtils.GetImportoComanda(Comanda);
            }
        }

        [XmlElement]
        public bool IsDataLoaded
        {
            get { return _isDataLoaded; }
            set { _isDataLoaded = value; }
        }

        [XmlElement]
        public bool JustForcedReset
        {
            get { return _justForcedReset; }
            set { _justForcedReset = value; }
        }

        [XmlElement]
        public bool StateIsChanged
        {
            get
            {
                // With fewer than two recorded states, a change is always reported. Otherwise the
                // last two entries are compared: for the history ["A","B","B"] the result is
                // false, and for ["B","B","C"] it is true.
                if (_statesHistory.Count < 2)
                {
                    return true;
                }
                var i = _statesHistory.Count - 1;
                return _statesHistory[i] != _statesHistory[i - 1];
            }
        }

        [XmlElement]
        public string State
        {
            get { return _state; }
            // Null throws. The new value is appended to the history even when it equals the
            // current state, which lets StateIsChanged detect a repeated state. OnChanged fires
            // only on a real change.
            set
            {
                if (value == null)
                {
                    throw new ArgumentNullException("value", @"State cannot be null");
                }

                var old = _state;
                _state = value;
                StatesHistory.Add(_state);

                if (old != _state)
                {
                    OnChanged("State", old, _state);
                }
            }
        }

        [XmlElement]
        public bool IsListOpenedOnDisplay
        {
            get { return _isListOpenedOnDisplay; }
            set
            {
                var old = _isListOpenedOnDisplay;
                _isListOpenedOnDisplay = value;
                if (old != _isListOpenedOnDisplay)
                {
                    OnChanged("IsListOpenedOnDisplay", old, _isListOpenedOnDisplay);
                }
            }
        }

        [XmlElement]
        public Due_OrderManDevicePowerState PowerState
        {
            get { return _powerState; }
            // Every assignment of ON records a timestamp, even when the device is already ON. The
            // reset check runs before the new value is stored, and Reset does not touch
            // _powerState, so the ON value still gets assigned afterwards.
            set
            {
                var old = _powerState;
                if (value == Due_OrderManDevicePowerState.ON)
                {
                    _powerOnDates.Add(DateTime.Now);
                    // When a forced reset happens here, Reset empties _powerOnDates, so the next
                    // reset needs a full new run of power-ons.
                    ExecuteResetIfNeeded();
                }
                _powerState = value;
                if (old != _powerState)
                {
                    OnChanged("PowerState", old, _powerState);
                }
            }
        }


        /// <summary>
        /// Compares the newest power-on time with the one
        /// AutoResetCounterForSequentialPowerOnEvents entries back, the oldest of that group. With
        /// counter 3 and 12 seconds, power-ons at 0s, 5s and 10s give 10 - 0 = 10 &lt; 12, so the
        /// device resets. Power-ons at 0s, 8s and 15s give 15, so nothing happens. The list then
        /// keeps growing, and a fourth power-on at 20s compares 20 with 8, and 12 is not below 12.
        /// </summary>
        private void ExecuteResetIfNeeded()
        {
            if (_powerOnDates.Count >= AutoResetCounterForSequentialPowerOnEvents)
            {
                var last = _powerOnDates[_powerOnDates.Count - 1];
                var prec = _powerOnDates[_powerOnDates.Count - AutoResetCounterForSequentialPowerOnEvents];

                if (last - prec < AutoResetInterval)
                {
                    Reset();
                    // Reset sets IsOpen to false, so the device is reopened after the forced
                    // reset. JustForcedReset is set last so that Reset's own clearing of it does
                    // not undo the flag.
                    IsOpen = true;
                    _justForcedReset = true;
                }
            }
        }

        [XmlElement]
        public string LastResumableState
        {
            get { return _lastResumableState; }
            set
            {
                var old = _lastResumableState;
                _lastResumableState = value;
                if (old != _lastResumableState)
                {
                    OnChanged("LastResumableState", old, _lastResumableState);
                }
            }
        }

        [XmlElement]
        public short LastKeyCode
        {
            get { return _lastKeyCode; }
            set
            {
                var old = _lastKeyCode;
                _lastKeyCode = value;
                if (old != _lastKeyCode)
                {
                    OnChanged("LastKeyCode", old, _lastKeyCode);
                }
            }           
        }

        [XmlElement]
        public DateTime LastPrintOrderStartDate { get; set; }

        [XmlElement]
        public DateTime LastPrintOrderEndDate { get; set; }

        [XmlElement]
        public short LastUnhandledKeyCode
        {
            get { return _lastUnhandledKeyCode; }
            set
            {
                var old = _lastUnhandledKeyCode;
                _lastUnhandledKeyCode = value;
                if (old != _lastUnhandledKeyCode)
                {
                    OnChanged("LastUnhandledKeyCode", old, _lastUnhandledKeyCode);
                }
            }
        }

        [XmlElement]
        public short LastScanCode
        {
            get { return _lastScanCode; }
            set
            {
                var old = _lastScanCode;
                _lastScanCode = value;
                if (old != _lastScanCode)
                {
                    OnChanged("LastScanCode", old, _lastScanCode);
                }
            }
        }
                
        [XmlElement]
        public bool IsLoggedIn
        {
            get { return _isLoggedIn; }
            set
            {
                var old = _isLoggedIn;
                _isLoggedIn = value;
                if (old != _isLoggedIn)
                {
                    OnChanged("IsLoggedIn", old, _isLoggedIn);
                }
            }
        }

        [XmlElement]
        public Due_OrderManUser User
        {
            get { return _user; }
            set
            {
                var old = _user;
                _user = value;
                // Compared by reference, so assigning an equal but distinct user object still
                // raises OnChanged.
                if (!ReferenceEquals(old, _user))
                {
                    OnChanged("User", old, _user);
                }
            }
        }

        [XmlIgnore]
        public List<Due_Action> RowContextualActions { get; set; }

        [XmlElement]
        public bool IsInComanda
        {
            // True only when order, table and room are all set. Any one of them null gives false.
            get { return Comanda != null && Tavolo != null && Sala != null; }
        }

        [XmlElement]
        public bool IsPricesVisible
        {
            get { return _isPricesVisible; }
            set
            {
                var old = _isPricesVisible;
                _isPricesVisible = value;
                if (old != _isPricesVisible)
                {
                    OnChanged("IsPricesVisible", old, _isPricesVisible);
                }
            }
        }

        [XmlIgnore]
        public Bitmap LastFaxImage
        {
            get { return _lastFaxImage; }
            set
            {
                var old = _lastFaxImage;
                _lastFaxImage = value;
                if (!ReferenceEquals(old, _lastFaxImage))
                {
                    OnChanged("LastFaxImage", old, _lastFaxImage);
                }
            }
        }

        [XmlElement]
        public bool FaxEnabled
        {
            get { return _faxEnabled; }
            set
            {
                var old = _faxEnabled;
                _faxEnabled = value;
                if (old != _faxEnabled)
                {
                    OnChanged("FaxEnabled", old, _faxEnabled);
                }
            }
        }

        [XmlElement]
        public string CurrentProductCode
        {
            get { return _currentProductCode; }
            set
            {
                var old = _currentProductCode;
                _currentProductCode = value;
                if (old != _currentProductCode)
                {
                    OnChanged("CurrentProductCode", old, _currentProductCode);
                }
            }
        }

        [XmlElement]
        public bool IsOpen
        {
            get { return _isOpen; }
            set
            {
                var old = _isOpen;
                _isOpen = value;
                if (old != _isOpen)
                {
                    OnChanged("IsOpen", old, _isOpen);
                }
            }
        }

        [XmlIgnore]
        public Sala Sala
        {
            get { return _sala; }
            set
            {
                var old = _sala;
                _sala = value;
                if (!ReferenceEquals(old, _sala))
                {
                    OnChanged("Sala", old, _sala);
                }
            }
        }

        [XmlElement]
        public string SalaStr
        {
            get { return Sala != null ? Sala.descrizione : string.Empty; }
        }

        [XmlIgnore]
        public Sala SalaDefault
        {
            get { return _salaDefault; }
            set
            {
                var old = _salaDefault;
                _salaDefault = value;
                if (!ReferenceEquals(old, _salaDefault))
                {
                    OnChanged("SalaDefault", old, _salaDefault);
                }
            }
        }

        [XmlElement]
        public string SalaDefaultStr
        {
            get { return SalaDefault != null ? SalaDefault.descrizione : string.Empty; }
        }

        [XmlIgnore]
        public Tavolo Tavolo
        {
            get { return _tavolo; }
            // On a real change, the previous table is kept in LastTavolo and JustFreedTable is
            // cleared before OnChanged runs, so handlers see both values already updated.
            set
            {
                var old = _tavolo;
                _tavolo = value;
                if (!ReferenceEquals(old,_tavolo))
                {
                    LastTavolo = old;
                    JustFreedTable = null;
                    OnChanged("Tavolo", old, _tavolo);
                }
            }
        }

        [XmlIgnore]
        public Tavolo LastTavolo { get; private set; }

        [XmlIgnore]
        public Tavolo JustFreedTable { get; internal set; }

        [XmlIgnore]
        public int TavoloId
        {
            get 
            {
                // -1 stands for "no table". SalaId, ComandaNumero and ComandaId use the same value
                // for their missing objects.
                return _tavolo != null
                    ? Due_OrderManTavoloUtils.GetId(_tavolo)
                    : -1; 
            }
        }

        [XmlIgnore]
        public int SalaId
        {
            get 
            {
                return _sala != null
                    ? Due_OrderManSalaUtils.GetId(_sala)
                    : -1;
            }
        }

        [XmlIgnore]
        public Categoria CategoriaPietanze
        {
            get { return _categoriaPietanze; }
            set
            {
                var old = _categoriaPietanze;
                _categoriaPietanze = value;
                if (!ReferenceEquals(old, _categoriaPietanze))
                {
                    OnChanged("CategoriaPietanze", old, _categoriaPietanze);
                }
            }
        }

        [XmlElement]
        public string CategoriaPietanzeStr
        {
            get { return CategoriaPietanze != null ? CategoriaPietanze.descrizionePulsante : string.Empty; }
        }

        [XmlIgnore]
        public Pietanza LastAddedPietanza
        {
            get { return _lastAddedPietanza; }
            set
            {
                var old = _lastAddedPietanza;
                _lastAddedPietanza = value;
                if (!ReferenceEquals(old, _lastAddedPietanza))
                {
                    OnChanged("LastAddedPietanza", old, _lastAddedPietanza);
                }
            }
        }

        [XmlElement]
        public string LastAddedPietanzaStr
        {
            get { return LastAddedPietanza != null ? LastAddedPietanza.descrizionePulsante : string.Empty; }
        }

        [XmlIgnore]
        public int TurnoOfLastAddedPietanza
        {
            get { return _turnoOfLastAddedPietanza; }
            set
            {
                var old = _turnoOfLastAddedPietanza;
                _turnoOfLastAddedPietanza = value;
                if (old != _turnoOfLastAddedPietanza)
                {
                    OnChanged("TurnoOfLastAddedPietanza", old, _turnoOfLastAddedPietanza);
                }
            }
        }

        [XmlIgnore]
        public int FamigliaOfLastAddedPietanza
        {
            get { return _famigliaOfLastAddedPietanza; }
            set
            {
                var old = _famigliaOfLastAddedPietanza;
                _famigliaOfLastAddedPietanza = value;
                if (old != _famigliaOfLastAddedPietanza)
                {
                    OnChanged("FamigliaOfLastAddedPietanza", old, _famigliaOfLastAddedPietanza);
                }
            }
        }

        [XmlIgnore]
        public int? IdMenuDelGiornoOfLastAddedPietanza
        {
            get { return _idMenuDelGiornoOfLastAddedPietanza; }
            set
            {
                var old = _idMenuDelGiornoOfLastAddedPietanza;
                _idMenuDelGiornoOfLastAddedPietanza = value;
                if (old != _idMenuDelGiornoOfLastAddedPietanza)
                {
                    OnChanged("IdMenuDelGiornoOfLastAddedPietanza", old, _idMenuDelGiornoOfLastAddedPietanza);
                }
            }
        }

        [XmlElement]
        public string TavoloStr
        {
            get { return (Tavolo != null ? Tavolo.descrizione : string.Empty); }
        }

        [XmlIgnore]
        public Comanda Comanda
        {
            get { return _comanda; }
            // Unlike the other setters, the two property-bag entries are nulled on every
            // assignment, including when the same order instance is assigned again.
            set
            {
                var old = _comanda;

                // Resetta le versioni di rendering
                PropertyBag["RenderedUpScrollAtLeastOnce"] = null;
                PropertyBag["RenderedDownScrollAtLeastOnce"] = null;

                _comanda = value;
                if (!ReferenceEquals(old, _comanda))
                {
                    OnChanged("Comanda", old, _comanda);
                }
            }
        }

        [XmlElement]
        public int ComandaNumero
        {
            get
            {
                return Comanda != null 
                    ? Due_ComandaUtils.GetNumeroComanda(Comanda) 
                    : -1;
            }
        }

        [XmlElement]
        public int ComandaId
        {
            get
            {
                return Comanda != null 
                    ? Due_ComandaUtils.GetId(Comanda)
                    : -1;
            }
        }

        [XmlElement]
        public bool SkipNextDeviceWaitsForInputAfterButtonX { get; set; }

        [XmlIgnore]
        public Due_OrderManManagerEventArgs LastEvent
        {
            get { return _lastEvent; }
            set
            {
                var old = _lastEvent;
                _lastEvent = value;
                if (!ReferenceEquals(old, _lastEvent))
                {
                    OnChanged("LastEvent", old, _lastEvent);
                }
            }
        }

        [XmlElement]
        public int TurnoAttivo
        {
            get { return _turnoAttivo; }
            set
            {
                // The value passed through Due_MathUtils.Constraint with bounds 0 and int.MaxValue
                // is used only as the old value for the comparison and for OnChanged. The assigned
                // value is stored exactly as given.
                var old = Due_MathUtils.Constraint(_turnoAttivo, 0, int.MaxValue);
                _turnoAttivo = value;
                if (old != _turnoAttivo)
                {
                    OnChanged("TurnoAttivo", old, _turnoAttivo);
                }
            }
        }

        [XmlElement]
        public int FamigliaComandaAttiva
        {
            get { return _famigliaComandaAttiva; }
            set
            {
                // Same pattern as TurnoAttivo: only the old value goes through
                // Due_MathUtils.Constraint, and the new value is stored unchanged.
                var old = Due_MathUtils.Constraint(_famigliaComandaAttiva, 0, int.MaxValue);
                _famigliaComandaAttiva = value;
                if (old != _famigliaComandaAttiva)
                {
                    OnChanged("FamigliaComandaAttiva", old, _famigliaComandaAttiva);
                }
            }
        }

        [XmlElement]
        public string KeyboardBuffer
        {
            get { return _keyboardBuffer; }
            set
            {
                var old = _keyboardBuffer;
                _keyboardBuffer = value;
                if (old != _keyboardBuffer)
                {
                    OnChanged("KeyboardBuffer", old, _keyboardBuffer);
                }
            }
        }

        [XmlElement]
        public bool IsWaitingUserInput
        {
            get { return _isWaitingUserInput; }
            set
            {
                var old = _isWaitingUserInput;
                _isWaitingUserInput = value;
                if (old != _isWaitingUserInput)
                {
                    OnChanged("IsWaitingUserInput", old, _isWaitingUserInput);
                }
            }
        }

        /// <summary>
        /// Drops every recorded command mode and nulls the headings flag in the property bag.
        /// Afterwards IsRefreshNeededForGui returns true for any non-null command.
        /// </summary>
        public void ResetGuiRefreshPendingMode()
        {
            _guiRefreshPending.Clear();
            PropertyBag["RenderedHeadingsAtLeastOnce"] = null;
        }

        public Due_RefreshPendingMode GetGuiRefreshPendingMode(Due_IOrderManCommand cmd)
        {
            if (cmd == null)
            {
                throw new ArgumentNullException("cmd", @"Unable to get gui refresh pending status for a null command");
            }

            // The key is the concrete runtime type name, so two instances of the same command
            // class share one mode entry.
            var commandType = cmd.GetType().FullName;
            return _guiRefreshPending.ContainsKey(commandType) 
                ? _guiRefreshPending[commandType] 
                : Due_RefreshPendingMode.DontRender;
        }

        public void SetGuiRefreshPendingMode(Due_IOrderManCommand cmd, Due_RefreshPendingMode mode)
        {
            if (cmd == null)
            {
                throw new ArgumentNullException("cmd", @"Unable to set gui refresh pending status for a null command");
            }

            var commandType = cmd.GetType().FullName;
            _guiRefreshPending[commandType] = mode;            
        }

        /// <summary>
        /// A null command gives false. A command with no entry gives true. Among recorded modes,
        /// only DontRender gives false. The loop stops at the single key equal to the type name.
        /// </summary>
        public bool IsRefreshNeededForGui(Due_IOrderManCommand command)
        {
            if (command == null)
            {
                return false;
            }

            var commandType = command.GetType().FullName;

            foreach (var pair in _guiRefreshPending)
            {
                if (pair.Key != commandType)
                {
                    continue;
                }

                switch(pair.Value)                
                {
                    case Due_RefreshPendingMode.RequestedBySelf: return true;
                    case Due_RefreshPendingMode.RequestedByOthers: return true;
                    case Due_RefreshPendingMode.RenderOnlyTouchDefinitions: return true;
                    case Due_RefreshPendingMode.DontRender: return false;
                }
            }
            // Reached when no entry matches the command type, or when its mode is none of the four
            // listed cases.
            return true;
        }

        /// <summary>
        /// Gives the same answer as IsRefreshNeededForGui for every mode: true unless DontRender is
        /// recorded, and true when no entry exists.
        /// </summary>
        public bool IsTouchDefinitionNeededForGui(Due_IOrderManCommand command)
        {
            if (command == null)
            {
                return false;
            }

            var commandType = command.GetType().FullName;

            foreach (var pair in _guiRefreshPending)
            {
                if (pair.Key != commandType)
                {
                    continue;
                }

                var encounteredMode = pair.Value;
                switch (encounteredMode)
                {
                    case Due_RefreshPendingMode.RequestedBySelf:
                    case Due_RefreshPendingMode.RequestedByOthers:
                    case Due_RefreshPendingMode.RenderOnlyTouchDefinitions:
                        return true;

                    case Due_RefreshPendingMode.DontRender:
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Unlike the two methods above, a missing entry gives false here. Only an explicit
        /// RenderOnlyTouchDefinitions gives true.
        /// </summary>
        public bool IsOnlyTouchDefinitionNeededForGui(Due_IOrderManCommand command)
        {
            if (command == null)
            {
                return false;
            }

            var commandType = command.GetType().FullName;

            foreach (var pair in _guiRefreshPending)
            {
                if (pair.Key == commandType)
                {
                    if (pair.Value == Due_RefreshPendingMode.RenderOnlyTouchDefinitions)
                    {
                        return true;
                    }
                }
            }
            return false;
        }

        public List<string> StatesHistory
        {
            get { return _statesHistory; }
        }

        [XmlIgnore]
        public object ComandaSelectedItem
        {
            get { return _comandaSelectedItem; }
            set
            {
                var old = _comandaSelectedItem;
                _comandaSelectedItem = value;
                if (!ReferenceEquals(old, _comandaSelectedItem))
                {
                    OnChanged("ComandaSelectedItem", old, _comandaSelectedItem);
                }
            }
        }

        [XmlElement]
        public bool IsComandaSelectedItemPietanza
        {
            // True only when the selection is a RigaComanda. A selected variation or no selection
            // gives false.
            get { return ComandaSelectedItem as RigaComanda != null; }
        }

        [XmlElement]
        public int ComandaWindowLowerBoundIndex
        {
            get { return _comandaWindowIndexOffset; }
            set
            {
                var old = _comandaWindowIndexOffset;
                _comandaWindowIndexOffset = value;
                if (old != _comandaWindowIndexOffset)
                {
                    OnChanged("ComandaWindowLowerBoundIndex", old, _comandaWindowIndexOffset);
                }
            }
        }

        [XmlElement]
        public int ComandaWindowSize
        {
            get { return _comandaWindowSize; }
            set 
            { 
                var old = _comandaWindowSize;
                _comandaWindowSize = value;
                if (old != _comandaWindowSize)
                {
                    OnChanged("ComandaWindowSize", old, _comandaWindowSize);
                }
            }
        }

        [XmlElement]
        public int ComandaWindowUpperBoundIndex
        {
            // Lower bound plus page size. For example, 16 + 8 = 24 with the default size.
            get { return ComandaWindowLowerBoundIndex + ComandaWindowSize; }
        }

        [XmlElement]
        public string ComandaSelectedItemStr
        {
            get
            {
                // Rows and variations are formatted through their own Due_ComandaUtils overloads.
                // Any other selection, including null, goes through Due_StringUtils with an
                // empty-string fallback.
                if (_comandaSelectedItem is RigaComanda)
                {
                    return Due_ComandaUtils.ToString(((RigaComanda)_comandaSelectedItem));
                }
                else if (_comandaSelectedItem is VariazioneRigaComanda)
                {
                    return Due_ComandaUtils.ToString(((VariazioneRigaComanda)_comandaSelectedItem));
                }
                return Due_StringUtils.ToString(_comandaSelectedItem, string.Empty);
            }
        }

        [XmlElement]
        public int ComandaItemsCount
        {
            // Counts one entry per row plus one per variation of that row, which is the flat
            // layout that item indexes refer to. For example, three rows with 2, 0 and 1
            // variations give 6. Each variation is cast to VariazioneRigaComanda, so an element of
            // another type throws InvalidCastException.
            get
            {
                if (Comanda == null)
                {
                    return 0;
                }

                short tot = 0;
                var rows = ComandaManager.GetClonedRigheComanda(Comanda);
                foreach (var row in rows)
                {
                    tot++;
                    foreach (var gen in row.variazioni)
                    {
                        var backup = (VariazioneRigaComanda)gen;
                        tot++;
                    }
                }
                return tot;
            }
        }

        [XmlElement]
        public int ComandaWindowLowerBoundIndexMax
        {
            // Rounds the item count down to a whole number of pages. For example, 19 items with
            // page size 8 give 16, and 16 items also give 16. The result is clamped below at 0.
            get { return Due_MathUtils.Constraint((int)Math.Floor((double)ComandaItemsCount / ComandaWindowSize) * ComandaWindowSize, 0, int.MaxValue); }
        }

        [XmlElement]
        public bool RenderingEnabled
        {
            get { return _renderingEnabled; }
            set
            {
                var old = _renderingEnabled;
                _renderingEnabled = value;
                if (old != _renderingEnabled)
                {
                    OnChanged("RenderingEnabled", old, _renderingEnabled);
                }
            }
        }

        [XmlIgnore]
        public categoriaVariazioni CategoriaVariazioniAggiunteSelectedItem
        {
            get { return _categoriaVariazioniAggiunteSelectedItem; }
            set
            {
                var old = _categoriaVariazioniAggiunteSelectedItem;
                _categoriaVariazioniAggiunteSelectedItem = value;
                if (!ReferenceEquals(old, _categoriaVariazioniAggiunteSelectedItem))
                {
                    OnChanged("CategoriaVariazioniAggiunteSelectedItem", old, _categoriaVariazioniAggiunteSelectedItem);
                }
            }
        }

        [XmlElement]
        public string CategoriaVariazioniAggiunteSelectedItemStr
        {
            get { return CategoriaVariazioniAggiunteSelectedItem != null 
                ? CategoriaVariazioniAggiunteSelectedItem.descrizionePulsante
                : string.Empty; }
        }

        [XmlIgnore]
        public categoriaVariazioni CategoriaVariazioniDiminuzioniSelectedItem
        {
            get { return _selectedCategoriaVariazioniDiminuzioni; }
            set
            {
                var old = _selectedCategoriaVariazioniDiminuzioni;
                _selectedCategoriaVariazioniDiminuzioni = value;
                if (!ReferenceEquals(old, _selectedCategoriaVariazioniDiminuzioni))
                {
                    OnChanged("CategoriaVariazioniDiminuzioniSelectedItem", old, _selectedCategoriaVariazioniDiminuzioni);
                }
            }
        }

        [XmlElement]
        public string CategoriaVariazioniDiminuzioniSelectedItemStr
        {
            get
            {
                return CategoriaVariazioniDiminuzioniSelectedItem != null
                    ? CategoriaVariazioniDiminuzioniSelectedItem.descrizionePulsante
                    : string.Empty;
            }
        }

        [XmlIgnore]
        public categoriaVariazioni CategoriaVariazioniSelectedItem
        {
            get { return _categoriaVariazioniSelectedItem; }
            set
            {
                var old = _categoriaVariazioniSelectedItem;
                _categoriaVariazioniSelectedItem = value;
                if (!ReferenceEquals(old, _categoriaVariazioniSelectedItem))
                {
                    OnChanged("CategoriaVariazioniSelectedItem", old, _categoriaVariazioniSelectedItem);
                }
            }
        }

        [XmlElement]
        public string CategoriaVariazioniSelectedItemStr
        {
            get
            {
                return CategoriaVariazioniSelectedItem != null
                    ? CategoriaVariazioniSelectedItem.descrizionePulsante
                    : string.Empty;
            }
        }


        [XmlElement]
        public int MacroLength
        {
            // Fixed value of 15.
            get { return 15; }
        }

        public List<short> KeyCodesForLists
        {
            get { return _keyCodesForLists; }
        }

        public List<Due_OrderManPietanzaAddingDescriptor> PendingPietanze
        {
            get { return _pendingPietanze; }
        }

        public List<Due_OrderManVariazioneAddingDescriptor> PendingVariazioni
        {
            get { return _pendingVariazioni; }
        }

        [XmlElement]
        public short LastTouchButtonPressed { get; set; }

        [XmlIgnore]
        public Hashtable PropertyBag
        {
            get { return _propertyBag; }
        }

        public string PropertyBagStr
        {
            get { return PropertyBag != null ? Due_HashtableUtils.ToString(PropertyBag) : null; }
        }

        [XmlElement]
        public string MenuCardSchemaName
        {
            get { return _menuCardSchemaName; }
            set
            {
                var old = _menuCardSchemaName;
                _menuCardSchemaName = value;
                if (old != _menuCardSchemaName)
                {
                    OnChanged("MenuCardSchemaName", old, _menuCardSchemaName);
                }
            }
        }
        #endregion

        #region Public methods

        /// <summary>
        /// The key code is turned into an absolute position and the item at that position is
        /// selected if one exists. The method returns true whether or not an item was found, and
        /// the selection stays unchanged when none was.
        /// </summary>
        public virtual bool FocusItem(short keyCode, short touchRectKeyOffset)
        {
            var absoluteIndex = GetAbsoluteComandaItemIndex(keyCode, touchRectKeyOffset);

            var entryToFocus = ComandaManager.GetComandaItemFromFlattenRepresentation(Comanda, absoluteIndex);
            if (entryToFocus != null)
            {
                ComandaSelectedItem = entryToFocus;
                return true;
            }

            return true;
        }

        /// <summary>
        /// The item at the key position is selected even when it is null. IncreaseCurrentItem then
        /// returns false for a null selection.
        /// </summary>
        public bool IncreaseItem(short keyCode, int qty, short touchRectKeyOffset)
        {
            int absoluteIndex = GetAbsoluteComandaItemIndex(keyCode, touchRectKeyOffset);

            object toIncrease = ComandaManager.GetComandaItemFromFlattenRepresentation(Comanda, absoluteIndex);
            ComandaSelectedItem = toIncrease;

            return IncreaseCurrentItem(qty);
        }

        /// <summary>
        /// A denied permission is logged and still returns true, meaning the key was handled. After
        /// a removal, the item that now sits at the same position is selected and the window moves
        /// to show it. The method returns false only when the position holds neither a row nor a
        /// variation, including when it is empty.
        /// </summary>
        public bool RemoveItem(short keyCode, short touchRectKeyOffset)
        {
            var absoluteIndex = GetAbsoluteComandaItemIndex(keyCode, touchRectKeyOffset);

            var toDelete = ComandaManager.GetComandaItemFromFlattenRepresentation(Comanda, absoluteIndex);
            if (toDelete is RigaComanda)
            {
                var rigaComanda = (RigaComanda)toDelete;
                if (!ComandaManager.CanDeleteRow(User, rigaComanda))
                {
                    _log.WarnFormat(@"Cannot delete row '{0}'. Permission denied", Due_ComandaUtils.ToString(rigaComanda));
                    return true;
                }

                ComandaManager.RemovePietanza(Comanda, rigaComanda, User, this);

                ComandaSelectedItem = ComandaManager.GetComandaItemFromFlattenRepresentation(Comanda, absoluteIndex);
                UpdateComandaWindow(absoluteIndex);

                return true;
            }

            if (toDelete is VariazioneRigaComanda)
            {
                var variazione = (VariazioneRigaComanda)toDelete;

                var riga = ComandaManager.GetRigaComandaByVariazione(Comanda, variazione);
                // A variation may be deleted only if the user may delete the row that owns it.
                if (!ComandaManager.CanDeleteRow(User, riga))
                {
                    if (_log.IsWarnEnabled)
                    {
                        _log.WarnFormat("Permission denied to delete variation '{0}' on row '{1}'", Due_ComandaUtils.ToString(variazione), Due_ComandaUtils.ToString(riga));
                    }
                    return true;
                }

                ComandaManager.RemoveVariazione(Comanda, variazione);
                ComandaSelectedItem = ComandaManager.GetComandaItemFromFlattenRepresentation(Comanda, absoluteIndex);
                UpdateComandaWindow(absoluteIndex);

                return true;
            }
            return false;
        }

        /// <summary>
        /// The key code is read relative to the first key of the touch area and then shifted by the
        /// current page start. For example, page start 8, key 13 and offset 10 give 8 + 13 - 10 =
        /// 11.
        /// </summary>
        public int GetAbsoluteComandaItemIndex(short keyCode, short touchRectKeyOffset)
        {
            return ComandaWindowLowerBoundIndex + keyCode - touchRectKeyOffset;
        }

        public bool IncreaseCurrentItem(int qty)
        {
            if (ComandaSelectedItem == null)
            {
                return false;
            }

            if (ComandaSelectedItem is RigaComanda)
            {
                var rigaComanda = (RigaComanda)ComandaSelectedItem;
                // Rows that were printed at least once need the ModificaQtaRigaStampata
                // permission. This reads the static _lazyComandaManager directly rather than
                // through the ComandaManager property, so an earlier ComandaManager read must have
                // filled it, and User must be set for User.ID.
                if (rigaComanda != null && rigaComanda.StampataAlmenoUnaVolta)
                {
                    var hasPermiss = _lazyComandaManager.SecurityManager.CheckUserPermission("ModificaQtaRigaStampata", User.ID);
                    if (!hasPermiss)
                    {
                        return false;
                    }
                }

                var pendingItems = new List<Due_OrderManPietanzaAddingDescriptor>();
                // The quantity change is modelled as one pending addition from the daily menu,
                // with qty as the multiplier. The daily-menu availability check then covers this
                // change in the same way as new additions.
                pendingItems.Add(new Due_OrderManPietanzaAddingDescriptor { 
                    FromMenuDelGiorno = true, 
                    IdMenuDelGiorno = rigaComanda.idMenuDelGiorno, 
                    Multiplier = qty, 
                    Pietanza = rigaComanda.pietanzaAssociata
                });


                bool result = ComandaManager.MenuDelGiorno_CheckIfCanAdd(this, pendingItems);
                if (result == true)
                {
                    return ComandaManager.IncreaseOrDecreasePietanza(this, Comanda, rigaComanda, qty, User);
                }
                else
                {
                    // When the daily-menu check fails, this throws instead of returning false, so
                    // callers must catch NonValidDataException.
                    throw new Due_OrderManPietanzeBufferManager.NonValidDataException("Non è possibile aggiungere le pietanze perché non ci sono sufficienti menu del giorno");
                }
            }
            if (ComandaSelectedItem is VariazioneRigaComanda)
            {
                // A selected variation reports success without changing anything.
                return true;
            }
            return false;
        }

        public void ClearPendingBuffers()
        {
            PendingPietanze.Clear();
            PendingVariazioni.Clear();
        }

        public bool GetMacroIndexesRange(Due_IOrderManCommand command, out int firstMacroIndex, out int lastMacroIndex)
        {
            // With no macros at all, both outputs are 0 and the result is false. When macros exist
            // but none belongs to the command, the outputs stay int.MaxValue and int.MinValue and
            // the result is false.
            if (_macroLocations.Count == 0)
            {
                firstMacroIndex = 0;
                lastMacroIndex = 0;
                return false;
            }
            int firstIndex = int.MaxValue;
            int lastIndex = int.MinValue;

            bool found = false;
            foreach (var pair in _macroLocations)
            {
                // Commands are matched by reference, so only the same instance counts. With 1→A,
                // 2→B, 3→A, command A gives the range 1..3 even though slot 2 belongs to B.
                if (ReferenceEquals(pair.Value, command))
                {
                    if (pair.Key < firstIndex)
                    {
                        firstIndex = pair.Key;
                        found = true;
                    }

                    if (pair.Key > lastIndex)
                    {
                        lastIndex = pair.Key;
                        found = true;
                    }
                }
            }
            firstMacroIndex = firstIndex;
            lastMacroIndex = lastIndex;
            return found;
        }

        public int AddMacroFor(Due_IOrderManCommand command)
        {
            int max = -1;
            foreach (var pair in _macroLocations)
            {
                if (pair.Key > max)
                {
                    max = pair.Key;
                }
            }

            // Numbering starts at 1 and continues after the highest number in use. With slots {1,
            // 2, 5}, the next one is 6. Gaps are never reused, so Add cannot hit an existing key.
            int mac = max < 0
                ? 1
                : max + 1;

            _macroLocations.Add(mac, command);
            return mac;
        }

        /// <summary>
        /// Clears the session state through the property setters, so each real change raises
        /// OnChanged. SerialNumber, PowerState, SalaDefault, LastResumableState, the page size, the
        /// states history and the auto-reset settings are left as they are. Model becomes empty, so
        /// ToString falls back to "Device".
        /// </summary>
        public void Reset()
        {
            Model = string.Empty;
            
            IsLoggedIn = false;
            MenuCardSchemaName = string.Empty;
            IsWaitingUserInput = false;
            Tavolo = null;
            Sala = null;
            CategoriaPietanze = null;
            LastAddedPietanza = null;
            TurnoOfLastAddedPietanza = 1;
            FamigliaOfLastAddedPietanza = 1;
            
            IdMenuDelGiornoOfLastAddedPietanza = null;
            FaxEnabled = false;
            LastFaxImage = null;
            KeyboardBuffer = string.Empty;
            User = null;
            // Because this goes through the State setter, an empty entry is appended to
            // StatesHistory here.
            State = string.Empty;
            TurnoAttivo = 1;
            FamigliaComandaAttiva = 1;
            Comanda = null;
            ComandaSelectedItem = null;
            ComandaWindowLowerBoundIndex = 0;
            IsOpen = false;
            RenderingEnabled = true;

            KeyCodesForLists.Clear();
            PropertyBag.Clear();
            _guiRefreshPending.Clear();
            PendingPietanze.Clear();
            PendingVariazioni.Clear();

            // Emptying the timestamps means a forced reset from ExecuteResetIfNeeded cannot repeat
            // on the very next power-on.
            _powerOnDates.Clear();
            _macroLocations.Clear();

            IsDataLoaded = false;

            JustForcedReset = false;
        }

        /// <summary>
        /// Treats itemIndex as 1-based and moves the page start to the page that contains it. With
        /// page size 8, index 9 gives floor(8/8)*8 = 8 and index 8 gives floor(7/8)*8 = 0. Index 0
        /// gives floor(-1/8)*8 = -8.
        /// </summary>
        public void UpdateComandaWindow(int itemIndex)
        {
            double zeroBasedIndex = (double)itemIndex - 1;
            double windowSize = (double)ComandaWindowSize;
            ComandaWindowLowerBoundIndex = (int)Math.Floor(zeroBasedIndex / windowSize) * ComandaWindowSize;
        }

        /// <summary>
        /// Produces output such as "Model [42, StateName, username, Comanda ID=7]". The state, user
        /// and order parts are left out when they are absent.
        /// </summary>
        public override string ToString()
        {
            var sb = new StringBuilder();
            if (Due_StringUtils.HasContent(Model))
            {
                sb.Append(Model);
            }
            else
            {
                sb.Append("Device");
            }
            sb.Append(" [");
            sb.Append(SerialNumber);
            if (!string.IsNullOrEmpty(State))
            {
                sb.Append(", ");
                sb.Append(State);
            }
            if (User != null)
            {
                sb.Append(", ");
                sb.Append(User.Username);
            }
            if (Comanda != null)
            {
                sb.Append(", Comanda ID=");
                sb.Append(Due_ComandaUtils.GetId(Comanda));
            }
            sb.Append("]");
            return sb.ToString();
        }


        /// <summary>
        /// Adds the key only if it is not already present. The check is a linear search of the
        /// list.
        /// </summary>
        public void SafeAddKeyToCodesForLists(short key)
        {
            if (!ContainsKeyToCodesForLists(key))
            {
                KeyCodesForLists.Add(key);
            }
        }

        public bool ContainsKeyToCodesForLists(short key)
        {
            return KeyCodesForLists.Contains(key);
        }

        /// <summary>
        /// A null or non-device argument returns 1, so this device sorts after it. Otherwise the
        /// result is the serial number comparison.
        /// </summary>
        public int CompareTo(object obj)
        {
            if (obj == null)
            {
                return 1;
            }
            var costum = obj as Due_OrderManDevice;
            if (costum == null)
            {
                return 1;
            }
            return SerialNumber.CompareTo(costum.SerialNumber);
        }

        /// <summary>
        /// Same ordering as the object overload, with null sorting first.
        /// </summary>
        public int CompareTo(Due_OrderManDevice obj)
        {
            if (obj == null)
            {
                return 1;
            }
            return SerialNumber.CompareTo(obj.SerialNumber);
        }


      
        /// <summary>
        /// All settings methods below pass straight through to Manager, so the first call resolves
        /// the shared static manager from the pool.
        /// </summary>
        public T  GetAbsoluteSetting<T>(string key)
        {
            return Manager.GetAbsoluteSetting<T>(key);
        }

        public bool HasSetting(string key)
        {
            return Manager.HasSetting(key);
        }

        public string GetSimpleSetting(string key)
        {
            return Manager.GetSimpleSetting(key);
        }

        public T GetSimpleSetting<T>(string key)
        {
            return Manager.GetSimpleSetting<T>(key);
        }
        public string GetAbsoluteSetting(string key)
        {
            return Manager.GetAbsoluteSetting(key);
        }

        public string GetAbsoluteSettingConfigKey(string simpleKy)
        {
            return Manager.GetAbsoluteSettingConfigKey(simpleKy);
        }
        #endregion

        #region Protected members

        protected const int MACRO_OFFSET = 1;

        #endregion
    }
}
