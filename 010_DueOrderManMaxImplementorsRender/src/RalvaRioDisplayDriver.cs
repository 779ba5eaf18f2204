/*
 * Display driver that wraps the terminal ActiveX control, which it fetches from the global
 * environment under "OrderManCtrl", and offers workflow components text, drawing, touch-button,
 * list-file, input and file-upload operations. Most methods pass straight through to the control.
 * The rest add logic: a fixed startup sequence, per-device flags kept on the device (inverse
 * video, waiting for input), button layout helpers, uploading icon files to the terminal RAM disk
 * in chunks, and routing render and feedback calls to named workflow components while updating
 * their refresh modes. The control, the manager and the detailed-load flag are cached in static
 * fields, so every driver instance shares them after the first read.
 */
using System;
using System.Linq;
using System.Text;
using log4net;
using EldaTor;
using zennoLia;
using System.Collections;
using System.Reflection;
using System.IO;
using Due.OrderMan.Core.Entities;
using Due.OrderMan.Core;
using Due.Sys;
using Due.Utils;

namespace Due.OrderMan.Max.Implementors.Rendering
{
    public class RalvaRioDisplayDriver : Due_BaseManager, Due_IOrderManMaxDisplay
    {
        private static ILog _log = LogManager.GetLogger(typeof(RalvaRioDisplayDriver));

        #region Properties
        /// <summary>
        /// Static, so the setting is read once per process and shared by all instances.
        /// </summary>
        private static bool? _lazyShowDetailedInfoOnLoad = null;
        public bool ShowDetailedInfoOnLoad
        {
            get
            {
                if (!_lazyShowDetailedInfoOnLoad.HasValue)
                {
                    _lazyShowDetailedInfoOnLoad = GetSimpleSetting<bool>("ShowDetailedInfoOnOrderManCommandLoad", false);
                }
                return _lazyShowDetailedInfoOnLoad.Value;
            }
        }

        public readonly string WidthParameterName = "windowWidth";
        public readonly string HeightParameterName = "windowHeight";

        /// <summary>
        /// Hashtable keys read by IsMustRender and IsMustBlank; a missing key counts as false.
        /// </summary>
        private const string MUST_RENDER_PARAMETER = "mustRender";
        private const string MUST_BLANK = "mustBlank";

        public const int BUTTONS_KEY_OFFSET = 97;

        private static Due_OrderManManagerMax _lazyOrderManManagerMax;
        /// <summary>
        /// Convenience frequently-used property.
        /// </summary>
        public Due_OrderManManagerMax OrderManManagerMax
        {
            get
            {
                if (_lazyOrderManManagerMax == null)
                {
                    _lazyOrderManManagerMax = Due_ManagersPool.GetManager<Due_OrderManManagerMax>();
                }
                return _lazyOrderManManagerMax;
            }
        }

        /// <summary>
        /// Static, so every driver instance talks to the same control.
        /// </summary>
        private static AxEldaTor.AxOman _lazyCtrl;
        public AxEldaTor.AxOman OrderManCtrl
        {
            get
            {
                if (_lazyCtrl == null)
                {
                    // The `as` cast yields null if the stored object is not an AxOman; because the
                    // check is against null, the lookup is then tried again on the next access.
                    _lazyCtrl = Due_GlobalEnvironment.Get("OrderManCtrl") as AxEldaTor.AxOman;
                }
                return _lazyCtrl;
            }
        }

        private string _lazyResourcesPath;
        public string ResourcesPath
        {
            get
            {
                if (_lazyResourcesPath == null)
                {
                    FileInfo executable = new FileInfo(Assembly.GetExecutingAssembly().Location);
                    // Resolves to a "Res" folder next to the executing assembly; LoadIconFile
                    // reads relative icon names from its "Icons" subfolder.
                    _lazyResourcesPath = Path.Combine(executable.Directory.FullName, "Res");
                }
                return _lazyResourcesPath;
            }
        }
        #endregion

        #region Public methods        
        #region IOrderManMaxDisplay implementation
        #region IOrderManMaxDevice implementors
        public void TouchButton(int properties, int key, int mode, int macro, object listfile, object caption)
        {
            OrderManCtrl.TouchButton(properties, key, mode, macro, listfile, caption);
        }


        public void getstringmode()
        {
            OrderManCtrl.getstringmode();
        }


        public void MessageWindow(string header)
        {
            OrderManCtrl.MsgWindow(0, header);
        }
        public void MessageBox(string title, string body)
        {
            OrderManCtrl.MsgBox(4, title, body);
        }

        public void Initialize(bool formatRamDisk)
        {
            // Formatting the RAM disk is optional and happens before any other setup, so nothing
            // configured later is wiped.
            if (formatRamDisk)
            {
                OrderManCtrl.RamdiskFormat();
            }

            // Impostare innanzitutto il SysMode impedisce il ripetersi dell'anomalia
            // di font troppo piccolo in alcune comande (espositore + conferma):
            OrderManCtrl.SysMode(4);

            // Windows 0 to 3 are defined with the same origin arguments; window 0 gets 160 in the
            // fourth argument and the others get 159.
            OrderManCtrl.DefWindow(0, 0, 0, 160, 160);
            OrderManCtrl.DefWindow(1, 0, 0, 159, 160);
            OrderManCtrl.DefWindow(2, 0, 0, 159, 160);
            OrderManCtrl.DefWindow(3, 0, 0, 159, 160);

            OrderManCtrl.enablepoweroff();

            // This is the same full window that Blank restores later.
            OrderManCtrl.setwindow(0, 0, 160, 160);

            ClearScreen();

            OrderManCtrl.FaxEnable(0);

            // Touch definitions are reset before touch input is enabled.
            OrderManCtrl.TouchReset();
            TouchEnable();

            getstringmode();

            OrderManCtrl.KeylinkMode(64);
        }
        #endregion IOrderManMaxDevice implementors

        #region RenderMessage variants
        /// <summary>
        /// A null array returns false. Each message is printed with a trailing line end, and the
        /// result is true if at least one was printed; for example ("a", null, "") gives true
        /// because only "a" prints.
        /// </summary>
        public bool RenderMessages(Due_OrderManDevice device, params object[] messages)
        {
            if (messages == null)
            {
                return false;
            }

            bool rendered = false;
            foreach (object message in messages)
            {
                rendered |= RenderMessage(message);
            }
            return rendered;
        }

        public bool RenderMessage(object message)
        {
            return RenderMessage(message, true);
        }

        /// <summary>
        /// Null messages and messages without content return false before the cursor moves.
        /// Coordinates are applied only when both are zero or more, so -1 keeps the current graphic
        /// position.
        /// </summary>
        public bool RenderMessage(object message, bool appendEndLine, int x, int y)
        {
            if (message == null)
            {
                return false;
            }

            string str = message.ToString();
            if (!Due_StringUtils.HasContent(str))
            {
                return false;
            }

            if (x >= 0 && y >= 0)
            {
                SetGraphicLocation(x, y);
            }

            // Only the exact Environment.NewLine sequence is swapped for the terminal's CR string;
            // for example "a" + NewLine + "b" becomes "a", CR, "b".
            str = str.Replace(Environment.NewLine, Due_OrderManSpecialChars.CR_STRING);
            string lineWithRequestedEndLine = str + (appendEndLine ? Due_OrderManSpecialChars.CR_STRING : string.Empty);
            PrintOEM(lineWithRequestedEndLine);
            return true;
        }

        /// <summary>
        /// Prints a "|" progress tick with no line end; LoadIconFile uses it as its progress tick.
        /// The first font argument, 4, equals FontMode1.Colors.WhiteOnBlack, and because the
        /// control is called directly the device's inverse flag is not updated.
        /// </summary>
        public void RenderStep()
        {
            OrderManCtrl.FontProp(4, 1, 0);
            RenderMessage("|", false);
        }

        public bool RenderMessage(object message, bool appendEndLine)
        {
            // -1 and -1 tell the positioned overload to keep the current cursor location.
            return RenderMessage(message, appendEndLine, -1, -1);
        }
        #endregion RenderMessage variants

        #region Keyboard handling
        public bool HandleUnsupportedKeyCode(Due_OrderManDevice device, short keyCode, string newState)
        {
            return HandleUnsupportedKeyCode(device, keyCode, newState, false);
        }
        /// <summary>
        /// Always returns true so callers treat the key as handled. The state changes only when
        /// newState is non-null and different, and then State and LastResumableState are both set.
        /// The key code is recorded in every case.
        /// </summary>
        public bool HandleUnsupportedKeyCode(Due_OrderManDevice device, short keyCode, string newState, bool waitsForInput)
        {
            Due_OrderManDeviceLogUtils.Warn(_log, device, "Keycode " + keyCode + " not supported in " + this.GetType().FullName + ". " + device.State);

            if (newState != device.State && newState != null)
            {
                Due_OrderManDeviceLogUtils.Warn(_log, device, "Going from " + device.State + " to " + newState);
                device.State = newState;
                device.LastResumableState = newState;
            }
            else
            {
                Due_OrderManDeviceLogUtils.Warn(_log, device, "State is unchanged");
            }

            device.LastUnhandledKeyCode = keyCode;

            if (waitsForInput)
            {
                _log.Warn("Force waiting input");
                // Resetting the flag guarantees that DeviceWaitsForInput sees a change and issues
                // getstring again.
                device.IsWaitingUserInput = false; // è come se l'utente non avesse premuto niente
                DeviceWaitsForInput(device, true);
            }

            return true;
        }
        public bool HandleDoubleClick(Due_OrderManDevice device, short keyCode)
        {
            return HandleDoubleClick(device, keyCode, device.State);
        }
        /// <summary>
        /// Unlike the unsupported-key handler, this sets State and LastResumableState
        /// unconditionally, even to null. It then asks to wait for input, which issues getstring
        /// only if the device was not already waiting.
        /// </summary>
        public bool HandleDoubleClick(Due_OrderManDevice device, short keyCode, string newState)
        {
            string stateChangedMsg = newState != device.State ? "Going from " + device.State + " to " + newState : "State is unchanged";
            device.State = newState;
            device.LastResumableState = newState;
            Due_OrderManDeviceLogUtils.Warn(_log, device, "Potential double-click detected for key code " + keyCode + " in " +  this.GetType().FullName + ". " + stateChangedMsg);
            DeviceWaitsForInput(device, true);

            return true;
        }
        #endregion Keyboard handling

        public virtual void SetWindow(int xstart, int ystart, int xlength, int ylength)
        {
            OrderManCtrl.setwindow(xstart, ystart, xlength, ylength);
        }

        public virtual void TouchReset()
        {
            OrderManCtrl.TouchReset();
        }

        public virtual void TouchEnable()
        {
            OrderManCtrl.TouchEnable();
        }

        public virtual void ClearScreen()
        {
            // Sets black-on-white big text directly on the control before clearing, so the
            // device's inverse flag is left as it was.
            OrderManCtrl.FontProp(RalvaRioRenderingUtils.FontMode1.Colors.BlackOnWhite, RalvaRioRenderingUtils.FontMode2.FontType.TextBig, RalvaRioRenderingUtils.FontMode3.SuppressAutoCR);
            OrderManCtrl.clrscr();
        }

        /// <summary>
        /// Blanks the screen when the device's state has changed or the "mustBlank" parameter is
        /// true, and returns whether it blanked.
        /// </summary>
        public bool ConditionalBlank(Hashtable parameters, Due_OrderManDevice device)
        {
            bool mustBlank = IsMustBlank(parameters);

            if (device.StateIsChanged || mustBlank)
            {
                Blank(device);
                return true;
            }
            else
            {
                return false;
            }
        }

        public bool IsMustBlank(Hashtable parameters)
        {
            return parameters.SafeGet<bool>(MUST_BLANK, false);
        }

        public bool IsMustRender(Hashtable parameters)
        {
            return parameters.SafeGet<bool>(MUST_RENDER_PARAMETER, false);
        }

        public Hashtable MustRender(Hashtable parameters, bool mustRender)
        {
            // Returns whatever SafeSet returns, so calls can be chained on the parameter table.
            return parameters.SafeSet<bool>(MUST_RENDER_PARAMETER, mustRender);
        }

        public void Blank(Due_OrderManDevice device)
        {
            // Restores the same 160 by 160 window that Initialize sets, then drops touch
            // definitions and clears.
            SetWindow(0, 0, 160, 160);
            TouchReset();
            ClearScreen();
        }

        /// <summary>
        /// Questo metodo va richiamato prima di eseguire la touch
        /// </summary>
        /// <param name="key">
        /// Retrieved value of Touch_Press when the function is called.
        /// </param>
        /// <param name="mode">
        /// This value indicates if the pressed key should NOT be displayed normally (as with a normal key) and if it itself
        /// belongs to a list. The flag has the following meanings: TOUCH_MODE_INVISIBLE, TOUCH_MODE_LIST.
        /// 
        /// The invisible mode is used when a list displaying items is used, but the particular key the list belongs to should
        /// not explicitly be visible to the operator. This allows you to design a graphical layout for your key and not show
        /// what the text of the key is. (Visualize a list with colors of items for example). If this flag is set, the key
        /// will trigger the list and allow the operator to chose an option out of it, but the key itself will be invisible.
        /// </param>
        /// <param name="macro">
        /// This value is the position of the macro the DLL will launch when the key is pressed. The macro to start has to be
        /// loaded prior to this call and stay loaded until after the getstring function call (which is actually the function that
        /// will execute the macro as being connected to the key) If this value is 0, no macro will be executed and the standard
        /// touch screen key handling will be selected.
        /// </param>
        /// <param name="fileName">
        /// This is the file name of the list you wish to access. If you do not specify an extension, then
        /// the Easypos will look only for a file with no extension. This is the exact same rule you have
        /// to follow when copying files into the ram disk.</param>
        public void TouchStart(int key, int mode, int macro, object fileName)
        {
            OrderManCtrl.TouchStart(key, mode, macro, fileName);
        }

        public void TouchStop()
        {
            OrderManCtrl.TouchStop();
        }

        public void SetGraphicLocation(int x, int y)
        {
            OrderManCtrl.graphiclocate(x, y);
        }

        /// <summary>
        /// Acts only on a real transition. Going from not waiting to waiting issues getstring(255,
        /// 255, 0) and sets the flag; going from waiting to not waiting only clears the flag; if
        /// nothing changes, nothing is done.
        /// </summary>
        public virtual void DeviceWaitsForInput(Due_OrderManDevice device, bool isWaiting)
        {
            if (device.IsWaitingUserInput != isWaiting)
            {
                if (!device.IsWaitingUserInput)
                {
                    OrderManCtrl.getstring(255, 255, 0);
                }
                device.IsWaitingUserInput = isWaiting;
            }
        }

        public void PrintOEM(string str)
        {
            OrderManCtrl.printoem(str);
        }

        public void SetEntryType(int type, int minValue, int maxValue, int defaultValue)
        {
            OrderManCtrl.SetEntryType(type, minValue, maxValue, defaultValue);
        }

        /// <summary>
        /// Tracks inverse video from mode1. Only an exact 1 (BlackOnWhite) counts as normal;
        /// BlackOnGray (9), or BlackOnWhite combined with Spacing.Fixed (1 + 64 = 65), is recorded
        /// as inverse.
        /// </summary>
        public void FontProp(Due_OrderManDevice device, int mode1, int mode2, int mode3)
        {
            OrderManCtrl.FontProp(mode1, mode2, mode3);

            if (mode1 == RalvaRioRenderingUtils.FontMode1.Colors.BlackOnWhite)
            {
                SetIsInverse(device, false);
            }
            else
            {
                // Assume we are about to be on inverse
                SetIsInverse(device, true);
            }
        }

        public bool GetIsInverse(Due_OrderManDevice device)
        {
            // Defaults to false when no font or inverse call has run for this device yet.
            return device.PropertyBag.SafeGet<bool>("isInverse", false);
        }
        
        private void SetIsInverse(Due_OrderManDevice device, bool inverse)
        {
            device.PropertyBag.SafeSet<bool>("isInverse", inverse);
        }

        /// <summary>
        /// The control is called only when the stored flag says a change is needed. The flag is set
        /// only by FontProp, InverseOn and InverseOff, not by ClearScreen or RenderStep.
        /// </summary>
        public void InverseOff(Due_OrderManDevice device)
        {
            if (GetIsInverse(device))
            {
                OrderManCtrl.inversoff();
                SetIsInverse(device, false);
            }
        }

        public void InverseOn(Due_OrderManDevice device)
        {
            if (!GetIsInverse(device))
            {
                OrderManCtrl.inverson();
                SetIsInverse(device, true);
            }
        }

        public void PrintEuro()
        {
            OrderManCtrl.Euro();
        }


        /// <summary>
        /// Uses properties 3 and mode 4 with the given list. A non-empty message is printed right
        /// after the button at the current position. A divider is drawn only when dividerYOffset is
        /// positive, at yButtonOffset + dividerYOffset.
        /// </summary>
        public void AddButton(int windowWidth, int key, string text, string listName, int xButtonOffset, int yButtonOffset, int dividerYOffset, string message)
        {
            SetGraphicLocation(xButtonOffset, yButtonOffset);
            TouchButton(3, key, 4, 0, listName, text);
            if (message.HasContent())
            {
                PrintOEM(message);
            }

            if (dividerYOffset > 0)
            {
                RenderHorizontalLine(windowWidth, yButtonOffset + dividerYOffset);
            }
        }

        public void AddButton(int windowWidth, int key, string text, string listName, int xButtonOffset, int yButtonOffset, int dividerYOffset = 0)
        {
            SetGraphicLocation(xButtonOffset, yButtonOffset);
            const int properties = 0x03; // TOUCH_MODE_VALIDATION + TOUCH_MODE_RESPONDS
            TouchButton(properties, key, 4, 0, listName, text);
            if (dividerYOffset > 0)
            {
                int y = yButtonOffset + dividerYOffset;
                // Draws the same full-width line that RenderHorizontalLine draws.
                poly(1, new int[] { 0, y, windowWidth, y }.ToPolyString());
            }
        }

        public void AddButton(int windowWidth, int key, string text, int xButtonOffset, int yButtonOffset, int dividerYOffset = 0)
        {
            SetGraphicLocation(xButtonOffset, yButtonOffset);
            const int properties = 0x03; // TOUCH_MODE_VALIDATION + TOUCH_MODE_RESPONDS
            // Uses mode 24 with an empty list name, unlike the list overloads, which use mode 4.
            TouchButton(properties, key, 24, 0, string.Empty, text);
            if (dividerYOffset > 0)
            {
                int y = yButtonOffset + dividerYOffset;
                RenderHorizontalLine(windowWidth, y);
            }
        }

        public void AddButtonCenterAligned(int windowWidth, int key, string text, int yButtonOffset, int dividerYOffset)
        {
            // Estimates 8.2 pixels per character plus two padding characters. Example: text "OK"
            // in a width of 160 gives (2 + 2) * 8.2 = 32.8, so (160 - 32.8) / 2 = 63.6, which
            // becomes x 63 after the cast.
            double fakePixelLength = (text.Length + 2) * 8.2;
            double diff = windowWidth - fakePixelLength;
            double req = diff * 0.5d;

            // facendo pulsanti buttonogrammazione sulle comande esposte, sembra che minori/uguali della metà della larghezza della finestra non funzioni, per questo mettiamo MAX a dirittura window_width/2 (ultima modifica)
            int xButtonOffset = (int)req.Constraint(0d, (double)(windowWidth / 2));
            AddButton(windowWidth, key, text, xButtonOffset, yButtonOffset, dividerYOffset);
        }

        public void RenderHorizontalLine(int width, int y)
        {
            // Draws in color 1 from (0, y) to (width, y).
            poly(1, new int[] { 0, y, width, y }.ToPolyString());
        }

        /// <summary>
        /// Loads an icon directly from the specified resource (it won't convert it to bitmap but saves the binary file contents to RAMDISK),
        /// and renders the icon data.
        /// </summary>
        /// <param name="fileName">
        /// Name of the file or name of the file in the Icons/ subdirectory of Res/ directory
        /// </param>
        /// <param name="pathIsRelativeToResourcesPath">
        /// True if the path is relative to Res/Icons, false if not (in which case the fileName contains the absolute path)
        /// </param>
        public void LoadIconFile(Due_OrderManDevice device, string fileName, bool pathIsRelativeToResourcesPath, string remoteIconFileName)
        {
            // Example: a relative "a.bmp" resolves to <exe folder>\Res\Icons\a.bmp.
            string localIconFilePath = pathIsRelativeToResourcesPath ? Path.Combine(Path.Combine(ResourcesPath, "Icons"), fileName) : fileName;

            FileInfo iconNamePathInfo = new FileInfo(localIconFilePath);
            // File.OpenRead throws if the local file is missing, before anything is sent to the
            // terminal.
            using (FileStream stream = File.OpenRead(localIconFilePath))
            {
                if (ShowDetailedInfoOnLoad)
                {
                    PrintOEM(String.Format(Due_LocalizedObject.GetLocalizedString(typeof(RalvaRioCommandBase), "Loading") + " {0} > {1}", iconNamePathInfo.Name, remoteIconFileName));
                }
                else
                {
                    RenderStep();
                }
                OrderManCtrl.DiskIoFopen(remoteIconFileName, 6 /* MODE_FILE_CREATE | MODE_WRITE */, 1);
                // Sends the file in chunks of at most 100 bytes, each decoded with
                // Encoding.Default into a string for DiskIoFwrite, with one progress mark per
                // chunk; a 250-byte file takes three writes (100, 100 and 50).
                byte[] buf = new byte[100];
                int actuallyRead = 0;
                while ((actuallyRead = stream.Read(buf, 0, buf.Length)) > 0)
                {
                    OrderManCtrl.DiskIoFwrite(Encoding.Default.GetString(buf, 0, actuallyRead));
                    if (ShowDetailedInfoOnLoad)
                    {
                        OrderManCtrl.omprint(".");
                    }
                    else
                    {
                        RenderStep();
                    }
                }
                stream.Close();
                // After the data, a final "ok !" and carriage return or one more tick closes the
                // progress output.
                if (ShowDetailedInfoOnLoad)
                {
                    PrintOEM("ok !" + '\r');
                }
                else
                {
                    RenderStep();
                }
            }
        }

        public void RenderTouchPersistentComponent(Due_OrderManDevice device, string componentName, Hashtable parameters, string message, ref bool rendered)
        {
            // Same as RenderComponent, except that after rendering the refresh mode becomes
            // RenderOnlyTouchDefinitions instead of DontRender.
            RenderComponent(device, componentName, parameters, message, Due_RefreshPendingMode.RenderOnlyTouchDefinitions, ref rendered);
        }

        public void RenderComponent(Due_OrderManDevice device, string componentName, Hashtable parameters, string message, ref bool rendered)
        {
            RenderComponent(device, componentName, parameters, message, Due_RefreshPendingMode.DontRender, ref rendered);
        }

        public void RenderComponent(Due_OrderManDevice device, string componentName, Hashtable parameters, string message, Due_RefreshPendingMode refreshModeAfterRendering, ref bool rendered)
        {
            // An unknown component name makes the method return without rendering, leaving
            // `rendered` as it was.
            Due_OrderManWorkFlowComponent component = OrderManManagerMax.Components[componentName];
            if (component == null) // Component could be unsupported
            {
                return;
            }

            // Renders only when the device reports that a refresh is needed for the component's
            // engine and that engine is non-null. `rendered` is only ever set to true, so one flag
            // can gather results across several calls.
            if (device.IsRefreshNeededForGui(component.RenderingEngine) && component.RenderingEngine != null)
            {
                component.Render(device, message, parameters);
                device.SetGuiRefreshPendingMode(component.RenderingEngine, refreshModeAfterRendering);
                rendered = true;
            }
        }

        public void HandleFeedback(Due_OrderManDevice device, string componentName, Hashtable parameters, string message, ref bool handled)
        {
            Due_OrderManWorkFlowComponent component = OrderManManagerMax.Components[componentName];
            if (component == null) // Component could be unsupported
            {
                return;
            }

            // When the component accepts the feedback, RequestedBySelf is added with a bitwise OR,
            // so pending flags that are already set stay set. `handled` is never reset to false.
            if (component.HandleFeedback(device, message, parameters))
            {
                if (component.RenderingEngine != null)
                {
                    Due_RefreshPendingMode mode = device.GetGuiRefreshPendingMode(component.RenderingEngine);
                    mode |= Due_RefreshPendingMode.RequestedBySelf;
                    device.SetGuiRefreshPendingMode(component.RenderingEngine, mode);
                }
                handled = true;
            }
        }

        public void ForceRendering(Due_IOrderManDeviceGui gui, string componentName)
        {
            RalvaRioRenderingUtils.ForceRendering(gui, componentName);
        }

        public void ListfileOpen(string listName)
        {
            OrderManCtrl.ListfileOpen(listName);
        }

        public void SetListType(int type, int min, int max, int defaultValue)
        {
            OrderManCtrl.SetListType(type, min, max, defaultValue);
        }

        public void ListfileOpen(string listName, int type, int min, int max, int defaultValue)
        {
            // The list is opened before its type and range are set.
            ListfileOpen(listName);
            SetListType(type, min, max, defaultValue);
        }

        public void ListfileClose()
        {
            OrderManCtrl.ListfileClose();
        }
        #endregion IOrderManMaxDisplay implementation

        #region IOrderManMaxEasyPosDeviceDriver implementors
        public void ExtGraphicsShowIcon(object fileName, int iconNumber, int key, int mode, int macro, object linkFileName)
        {
            // This method and the others that follow forward their arguments unchanged to the
            // control.
            OrderManCtrl.ExtGraphicsShowIcon(fileName, iconNumber, key, mode, macro, linkFileName);
        }

        public void TouchRect(int key, int x1, int y1, int x2, int y2, int mode, int macroNumber, object fileName)
        {
            OrderManCtrl.TouchRect(key, x1, y1, x2, y2, mode, macroNumber, fileName);
        }

        public void poly(int color, object coordinates)
        {
            OrderManCtrl.poly(color, coordinates);
        }

        public void ListfileShow(object fileName, int mode, int showFlag, object subSelection)
        {
            OrderManCtrl.ListfileShow(fileName, mode, showFlag, subSelection);
        }

        public void flushkeyboard()
        {
            OrderManCtrl.flushkeyboard();
        }

        public void getstring(int xposition, int yposition, int length)
        {
            OrderManCtrl.getstring(xposition, yposition, length);
        }

        public void GraphicLocateRel(int deltaX, int deltaY)
        {
            OrderManCtrl.GraphicLocateRel(deltaX,deltaY);
        }

        public void InitKeyboard(string keyboardData)
        {
            OrderManCtrl.initkeyboard(keyboardData);
        }

        public void omprint(object textData)
        {
            OrderManCtrl.omprint(textData);
        }

        public void FaxEnable(int mode)
        {
            OrderManCtrl.FaxEnable(mode);
        }

        public void editstring(int xposition, int yposition, int length, object editableString)
        {
            OrderManCtrl.editstring(xposition, yposition, length, editableString);
        }

        public void runmacro(int macroNumber)
        {
            OrderManCtrl.runmacro(macroNumber);
        }
        #endregion IOrderManMaxEasyPosDeviceDriver implementors

        #endregion Public methods



    }
}
