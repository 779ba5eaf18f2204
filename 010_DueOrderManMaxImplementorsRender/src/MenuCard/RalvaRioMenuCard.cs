/*
 * Sets up the menu card for an OrderMan device. When the loader is built, it reads every
 * "MenuCard_<number>" setting into a table from scan code to command and builds named
 * key-activation schemas. On each load it replays every schema and then sends part of the
 * menu-card file to the display. A schema is a frame of one count byte followed by one activation
 * byte per scan code, sent through Display.InitKeyboard inside an open, add-macro, close session
 * on the channel. A separate handler turns key code 31 into the "EXECUTE_MENU_CARD_COMMAND" state,
 * and ExecuteCommand runs the command mapped to a scan code against the loader.
 */
namespace Due.OrderMan.Max.Implementors.Rendering.MenuCard
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.IO;
    using System.Reflection;
    using System.Text;

    using Due.OrderMan.Core;
    using Due.Sys;
    using Due.Utils;

    using log4net;

    public class RalvaRioMenuCardComponent : Due_OrderManWorkFlowComponent
    {
        public RalvaRioMenuCardComponent(Due_IOrderManWorkFlowComponentConfiguration commandsConfig)
            : base(commandsConfig)
        {
        }
    }

    /// <summary>
    /// Event handler for the menu card. It reacts only to key code 31, switching the device to the
    /// command-execution state and recording "WAITING_ACTION_ON_MAIN" as the state to resume.
    /// </summary>
    public sealed class RalvaRioMenuCardHandleEvent : RalvaRioMenuCardBase
    {
        public RalvaRioMenuCardHandleEvent()
        {
            
        }

        #region Implementazione di Due_IMaxCommand

        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            // -1 is passed as the fallback value; it never equals 31, so a fallback always leads
            // to false.
            device.LastKeyCode = MelviTro.GetSingleKeyCodeFromKeyCodes(parameters, -1);
            if (device.LastKeyCode == 31)
            {
                device.State = "EXECUTE_MENU_CARD_COMMAND";
                device.LastResumableState = "WAITING_ACTION_ON_MAIN";

                return true;
            }

            // Any other key is left unhandled.
            return false;
        }

        #endregion
    }

    /// <summary>
    /// Loader for the menu card. All configuration is read once in the constructor, so settings
    /// changed later are not seen until a new instance is built.
    /// </summary>
    public sealed class RalvaRioMenuCardLoad : RalvaRioMenuCardBase
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(RalvaRioMenuCardLoad));

        /// <summary>
        /// A setting named with this prefix and a number, such as "MenuCard_12", maps scan code 12
        /// to that setting's value.
        /// </summary>
        private const string _menuCardSettingNamePrefix = "MenuCard_"; 
        /// <summary>
        /// Keyed by scan code. SortedList.Add throws on a duplicate key, so two settings that parse
        /// to the same number, such as "MenuCard_7" and "MenuCard_07", make the constructor fail.
        /// </summary>
        private readonly SortedList<short, RalvaRioMenuCardCommand> _menuCardCommands =
            new SortedList<short, RalvaRioMenuCardCommand>();
        
        private string _lazyResourcesPath;
        /// <summary>
        /// Resolved on first read as the "Res" folder beside the executing assembly, then cached
        /// for the life of the instance.
        /// </summary>
        public string ResourcesPath
        {
            get
            {
                if (_lazyResourcesPath == null)
                {
                    FileInfo exeInfo =
                        new FileInfo(Assembly.GetExecutingAssembly().Location);
                    _lazyResourcesPath = Path.Combine(exeInfo.Directory.FullName, "Res");
                }

                return _lazyResourcesPath;
            }
        }

        /// <summary>
        /// Maps each schema name to its loader. LoadSchemaCommands fills it, and Execute replays it
        /// in the sorted key order.
        /// </summary>
        private SortedDictionary<string, Due_OrderManMenuCardSchemaCommandLoader>
            _schemaCommands = new SortedDictionary<string, Due_OrderManMenuCardSchemaCommandLoader>();
        public SortedDictionary<string, Due_OrderManMenuCardSchemaCommandLoader> SchemaCommands
        {
            get
            {
                return _schemaCommands;
            }
        }

        /// <summary>
        /// Number of scan codes in every schema frame. It is written as the frame's first byte and
        /// also bounds the loop that writes one activation byte per code, so every frame is 72
        /// bytes long.
        /// </summary>
        private byte _scanCodesCount = 71;

        /// <summary>
        /// Separators for the "MenuCardExceptionSchemas" setting, which takes the form
        /// name=code,code;name=code.
        /// </summary>
        private char _exceptionKeyValueSplitter = '=';
        private char _exceptionValuesSplitter = ',';
        private char _exceptionSchemasSplitter = ';';

        /// <summary>
        /// Both tables are built here, so duplicate keys in the configuration surface as exceptions
        /// from the constructor.
        /// </summary>
        public RalvaRioMenuCardLoad()
        {
            LoadMenuCardMappings();

            LoadSchemaCommands();
        }

        #region Implementazione di Due_IMaxCommand

        /// <summary>
        /// Shows the load message, sends every schema to the device, then initialises the menu card
        /// from the configured "MenuCardFileName" under the resources folder. Returns true unless
        /// InitMenuCard throws.
        /// </summary>
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            RenderLoadMessage(device, msg);

            foreach (KeyValuePair<string, Due_OrderManMenuCardSchemaCommandLoader> kvp in SchemaCommands)
            {
                // Each schema gets a null message and runs its own macro session.
                kvp.Value.Execute(device, null, parameters);
            }

            // and show the menucard
            InitMenuCard(device, ManagerConfigurationSettings["MenuCardFileName"], true);


            return true;
        }
        #endregion

        /// <summary>
        /// Walks every setting key. Keys without the prefix, with nothing after it, that do not
        /// parse as a short, or whose value has no content are skipped silently.
        /// </summary>
        private void LoadMenuCardMappings()
        {
            foreach (String settingKey in
                ManagerConfigurationSettings)
            {
                if (settingKey.StartsWith(_menuCardSettingNamePrefix) &&
                    settingKey.Length > _menuCardSettingNamePrefix.Length)
                {
                    string digitsSubstring = settingKey.Substring(_menuCardSettingNamePrefix.Length);
                    short scanCode;
                    // short.TryParse with default styles accepts a leading sign, so "MenuCard_-3"
                    // maps to scan code -3.
                    if (short.TryParse(digitsSubstring, out scanCode))
                    {
                        object settingValue = ManagerConfigurationSettings[settingKey];

                        if (Due_StringUtils.HasContent(settingValue))
                        {
                            RalvaRioMenuCardCommand menuCardCommand =
                                new RalvaRioMenuCardCommand(scanCode, settingValue.ToString());

                            _menuCardCommands.Add(menuCardCommand.ScanCode, menuCardCommand);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Runs the mapped command with this loader as context. Returns false when no mapping
        /// exists or the command reports itself invalid, and true once it has run.
        /// </summary>
        public bool ExecuteCommand(Due_OrderManDevice device, short scanCode)
        {
            if (!_menuCardCommands.ContainsKey(scanCode))
            {
                return false;
            }

            RalvaRioMenuCardCommand menuCardCommand =
                _menuCardCommands[scanCode];

            if (menuCardCommand.IsValid)
            {
                menuCardCommand.Execute(device, this);

                return true;
            }

            return false;
        }

        /// <summary>
        /// Resolves the file, optionally under Res\MenuCard, and falls back to the same path with
        /// ".bly" appended. It then reports progress, reads a fixed 400-byte block starting at
        /// offset 200 and sends that block to the display in two macro sessions.
        /// </summary>
        public void InitMenuCard(Due_OrderManDevice device, string fileName, bool pathIsRelativeToResourcesPath)
        {
            string fullPath = pathIsRelativeToResourcesPath
                                  ?
                                      Path.Combine(Path.Combine(ResourcesPath, "MenuCard"), fileName)
                                  :
                                      fileName;

            FileInfo menuCardFile = null;
            if (File.Exists(fullPath))
            {
                menuCardFile = new FileInfo(fullPath);
            }
            else
            {
                // Example: if "card" is missing but "card.bly" exists, "card.bly" is loaded. If
                // neither exists, the exception below names the path without the suffix.
                string fullPathAlt = fullPath + ".bly";
                if (File.Exists(fullPathAlt))
                {
                    menuCardFile = new FileInfo(fullPathAlt);
                }
            }

            if (menuCardFile == null || !menuCardFile.Exists)
            {
                throw new InvalidOperationException("Il file di menucard indicato non esiste: " + fullPath);
            }

            // Detailed mode prints the localized "Loading" text with the file name; otherwise only
            // a progress step is drawn.
            if (ShowDetailedInfoOnLoad)
            {
                Display.PrintOEM(Due_LocalizedObject.GetLocalizedString(typeof(RalvaRioCommandBase), "Loading") + " '" + menuCardFile.Name + "'...");                
            }
            else
            {
                Display.RenderStep();
            }

            using (FileStream menuCardReader = File.OpenRead(menuCardFile.FullName))
            {
                // The first 200 bytes of the file are skipped unread.
                menuCardReader.Seek(200, SeekOrigin.Begin);

                byte[] toDraw = new byte[400];

                // The count returned by Read is not checked. If fewer than 400 bytes follow the
                // offset, the rest of the buffer stays zero and is still decoded and sent.
                menuCardReader.Read(toDraw, 0, toDraw.Length);

                // The block reaches the display calls as a string built with the system default
                // encoding.
                string s = Encoding.Default.GetString(toDraw, 0, toDraw.Length);

                // Each part gets its own open, add-macro, send, close sequence. Part 1's session
                // is closed before part 2's opens.
                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, this);
                Display.OrderManCtrl.InitMenuCardPart1(s);
                Channel.CloseDeviceForMacro(device);

                Channel.OpenDeviceForMacro(device);
                Channel.AddMacro(device, this);
                Display.OrderManCtrl.InitMenuCardPart2(s);
                Channel.CloseDeviceForMacro(device);

                menuCardReader.Close();

            }
        }

        private void AddFullDeactivatedSchema()
        {
            AddSchemaByActivationState("FullDeactive", GetNotActiveValue());
        }

        private void AddFullActivatedSchema()
        {
            AddSchemaByActivationState("FullActive", GetActiveValue());
        }

        /// <summary>
        /// Builds a schema in which every scan code gets the same activation byte. For example,
        /// FullActive is 71 followed by 71 bytes of 0x1F.
        /// </summary>
        private void AddSchemaByActivationState(string schemaName, byte activationState)
        {
            List<byte> allDeactivatedArrayList = new List<byte>();

            allDeactivatedArrayList.Add(_scanCodesCount);

            for (int i = 1; i <= _scanCodesCount; i++)
            {
                allDeactivatedArrayList.Add(activationState);
            }

            Byte[] frameArray = allDeactivatedArrayList.ToArray();

            string s = Encoding.Default.GetString(frameArray, 0, frameArray.Length);

            Due_OrderManMenuCardSchemaCommandLoader allDeactivated = GetNewCommand(schemaName, s);

            // Add throws if a schema of this name already exists, for example an exception schema
            // named "FullActive" in the configuration.
            _schemaCommands.Add(schemaName, allDeactivated);
        }

        /// <summary>
        /// Wraps a schema name and its frame string into a loader that Execute replays later.
        /// </summary>
        private Due_OrderManMenuCardSchemaCommandLoader GetNewCommand(string schemaName, string strInitData)
        {
            #region Spostato da ExceptionMenucardSchemas

            Due_OrderManMenuCardSchemaCommandLoader exceptionSchemaCommand = 
                new Due_OrderManMenuCardSchemaCommandLoader()
                    {
                        Name = schemaName,
                        Value = strInitData
                    };
           
            return exceptionSchemaCommand;

            #endregion
        }

        /// <summary>
        /// Exception schemas are added first, then FullActive and FullDeactive. Because the
        /// dictionary is sorted, this insertion order does not decide the replay order.
        /// </summary>
        private void LoadSchemaCommands()
        {
            string maybeExceptionSchemasString = 
                Due_StringUtils.ToString(ManagerConfigurationSettings["MenuCardExceptionSchemas"], string.Empty);

            if (Due_StringUtils.HasContent(maybeExceptionSchemasString))
            {
                AddExceptionSchemasByDescriptor(maybeExceptionSchemasString);
            }

            AddFullActivatedSchema();

            AddFullDeactivatedSchema();
        }

        /// <summary>
        /// Turns each parsed name and code list into a frame: the count byte, then, for codes 1 to
        /// 71, the active byte if the code is listed and the inactive byte if not. Example: "A=1,3"
        /// gives 71, 0x1F, 0, 0x1F, then 68 zero bytes.
        /// </summary>
        private void AddExceptionSchemasByDescriptor(string src)
        {
            #region Spostato da ExceptionMenucardSchemas

            SortedList<string, List<byte>> toAdd = GetExceptionSchemasKeyValuePairs(src);

            foreach (KeyValuePair<string, List<byte>> swKey in toAdd)
            {
                List<byte> frameList = new List<byte>();

                frameList.Add(_scanCodesCount);

                // The parser keeps listed codes of 0 or above 71, but they are never matched here,
                // so they have no effect.
                for (int i = 1; i <= _scanCodesCount; i++)
                {
                    if (swKey.Value.Contains((byte)i))
                    {
                        frameList.Add(GetActiveValue());
                    }
                    else
                    {
                        frameList.Add(GetNotActiveValue());
                    }
                }

                Byte[] frameArray = frameList.ToArray();

                string s = Encoding.Default.GetString(frameArray, 0, frameArray.Length);

                Due_OrderManMenuCardSchemaCommandLoader scc = 
                    GetNewCommand(swKey.Key, s);

                _schemaCommands.Add(scc.Name, scc);
            }

            #endregion
        }

        #region Spostato da ExceptionMenucardSchemas

        /// <summary>
        /// Parses "name=codes;name=codes" into a list from name to codes. Every split drops empty
        /// segments. An item without both a name and a value, such as "=5" or "A", is skipped, and
        /// for "A=1=2" only "1" is read.
        /// </summary>
        private SortedList<string, List<byte>> GetExceptionSchemasKeyValuePairs(string src)
        {
            SortedList<string, List<byte>> toReturn = new SortedList<string, List<byte>>();

            string[] toParse =
                src.Split(new char[] { _exceptionSchemasSplitter }, StringSplitOptions.RemoveEmptyEntries);

            if (toParse.Length == 0)
            {
                return toReturn;
            }

            foreach (string item in toParse)
            {
                List<byte> intList = new List<byte>();

                string[] keyValuePair = item.Split(new char[] { _exceptionKeyValueSplitter }, StringSplitOptions.RemoveEmptyEntries);

                if (keyValuePair.Length < 2)
                {
                    continue;
                }

                string key = keyValuePair[0];

                string startIndeces = keyValuePair[1];

                string[] toSplit = startIndeces.Split(new char[] { _exceptionValuesSplitter }, StringSplitOptions.RemoveEmptyEntries);

                foreach (string itemToSplit in toSplit)
                {
                    // Entries that convert to a value outside 0 to 255, including the -1 fallback,
                    // are dropped.
                    int asNumber = Due_MathUtils.ToInt32NotNullable(itemToSplit, -1);

                    if (asNumber >= 0 && asNumber <= byte.MaxValue)
                    {
                        intList.Add((byte)asNumber);
                    }
                }
                
                // SortedList.Add throws when the same schema name appears twice in the setting.
                toReturn.Add(key, intList);
            }

            return toReturn;
        }

        #endregion

        /// <summary>
        /// Activation bytes written into schema frames: 0 for inactive, 0x1F for active.
        /// </summary>
        private byte GetNotActiveValue()
        {
            return (byte)0;
        }

        private byte GetActiveValue()
        {
            return (byte)0x1F;
        }
    }

    /// <summary>
    /// Command that sends one schema frame to the device's keyboard setup.
    /// </summary>
    public sealed class Due_OrderManMenuCardSchemaCommandLoader : RalvaRioCommandBase
    {
        private static ILog _log = LogManager.GetLogger(typeof(Due_OrderManMenuCardSchemaCommandLoader));

        #region Implementazione di Due_IMaxCommandLoader

        public string Name { get; set; }
        public string Value { get; set; }

        /// <summary>
        /// Read through GetAbsoluteSetting with a default of true, so schemas are sent unless
        /// "UsesMacro" is configured as false.
        /// </summary>
        public bool UsesMacro
        {
            get
            {
                return GetAbsoluteSetting<bool>("UsesMacro", true);
            }
        }

        /// <summary>
        /// When macros are used, it opens a macro session, registers itself, sends Value through
        /// Display.InitKeyboard and closes the session; otherwise it only logs. Returns true in
        /// both cases.
        /// </summary>
        public override bool Execute(Due_OrderManDevice device, string msg, Hashtable parameters)
        {
            base.Execute(device, msg, parameters);

            if (UsesMacro)
            {
                _log.Debug("Loading macro for " + Name);

                Channel.OpenDeviceForMacro(device);

                Channel.AddMacro(device, this);

                Display.InitKeyboard(Value);

                Channel.CloseDeviceForMacro(device);
            }
            else
            {
                _log.Debug(Name + " is not in macro");
            }

            return true;
        }

        public override string ToString()
        {
            return
                string.Format("Menucard schema '{0}'", Name);
        }
        #endregion
    }
}
