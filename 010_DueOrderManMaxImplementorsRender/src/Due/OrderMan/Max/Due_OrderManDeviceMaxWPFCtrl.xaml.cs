/*
 * A WPF user control that shows one device's live status and offers buttons that act on it through
 * the channel, display and manager services. Intialize binds the control to a device and
 * subscribes to its Changed event, and each change re-runs UpdateGUI with the changed property
 * name, where null means refresh everything. The control starts hidden and is then collapsed to a
 * fixed height; while collapsed only the header is refreshed, and expanding triggers a full
 * refresh. The shared services are fetched lazily from the managers pool on first use. Only one
 * state-history graph window can be open at a time, and State changes are appended to it live
 * until it closes.
 */
using System;
using System.Text;
using System.Windows.Controls;
using Due.Sys;
using OrderManUtils;
using Due.OrderMan.Max.Implementors;
using Due.OrderMan.Core;
using System.Windows;
using System.Windows.Input;
using Due.Utils;
using Due.Events;
using Due.OrderMan.Max.Implementors.Rendering;
using log4net;
using Due.Windows.Wpf.Graphs;
using Microsoft.Msagl.Drawing;
using Due.Globalization;
using Due.OrderMan.Core.WorkflowStates.Input;
using System.Windows.Media;
using System.CodeDom;
using System.CodeDom.Compiler;
using Color = Microsoft.Msagl.Drawing.Color;

namespace Due.OrderMan.Max
{
    public partial class Due_OrderManDeviceMaxWPFCtrl : UserControl
    {
        #region static

        /// <summary>
        /// Shared by all instances; Error writes to it, and its debug level decides how many lines
        /// the log text box keeps.
        /// </summary>
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_OrderManDeviceMaxWPFCtrl));

        #endregion

        #region fields        

        /// <summary>
        /// IsCollapsed compares the control's Height to this value exactly, so any height other
        /// than 43 reads as expanded.
        /// </summary>
        private const Int32 _collapsedHeight = 43;
        private const Int32 _expandedHeight = 490;

        /// <summary>
        /// The graph window and its generator are set together by the graph buttons and cleared
        /// together in w_Closing; a non-null window blocks opening a second one.
        /// </summary>
        private Due_MsAglWindow _currentGraphWindow = null;
        private Due_GraphBaseGenerator _currentGraphGenerator = null;

        private RalvaRioChannelDriver _lazyChannel = null;
        private RalvaRioDisplayDriver _lazyDisplay = null;
        private Due_OrderManDevice _device = null;
        /// <summary>
        /// The fax bitmap currently shown, compared by reference in UpdateGUI so the image is
        /// converted only when the device holds a different object.
        /// </summary>
        private System.Drawing.Bitmap _lastRenderedFaxImage = null;

        private Due_OrderManManagerMax _lazyOrderManManagerMax = null;

        #endregion

        #region lifecycle

        public Due_OrderManDeviceMaxWPFCtrl()
        {
            this.InitializeComponent();

            // Stays hidden until Intialize has a device to show.
            this.Visibility = Visibility.Hidden;
        }

        #endregion

        #region properties

        /// <summary>
        /// Resolved from the managers pool on first access and then cached; if the pool returns
        /// null, the next access asks again.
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
        /// Resolved and cached the same way as OrderManManagerMax; every device action opens and
        /// closes the device through it.
        /// </summary>
        public RalvaRioChannelDriver Channel
        {
            get
            {
                if (_lazyChannel == null)
                {
                    _lazyChannel = Due_ManagersPool.GetManager<RalvaRioChannelDriver>();
                }

                return _lazyChannel;
            }
        }

        /// <summary>
        /// Lazily resolved like the other services; only the force-waiting button uses it.
        /// </summary>
        public RalvaRioDisplayDriver Display
        {
            get
            {
                if (_lazyDisplay == null)
                {
                    _lazyDisplay = Due_ManagersPool.GetManager<RalvaRioDisplayDriver>();
                }

                return _lazyDisplay;
            }
        }

        public Boolean IsCollapsed
        {
            get
            {
                return this.Height == _collapsedHeight;
            }
            set
            {
                // The getter reads this height back, so the branch below follows the height
                // actually set.
                this.Height = value ? _collapsedHeight : _expandedHeight;

                if (IsCollapsed == true)
                {
                    this.MainPanel.Visibility = Visibility.Hidden;
                }
                else
                {
                    this.MainPanel.Visibility = Visibility.Visible;
                    // UpdateGUI returns early while collapsed, so the detail labels may be stale;
                    // this full refresh brings them up to date on expand.
                    UpdateGUI(null);
                }
            }
        }

        public Due_OrderManDevice Device
        {
            get
            {
                return _device;
            }
        }

        #endregion

        #region methods

        /// <summary>
        /// Must run before any button or Changed event is handled, because UpdateGUI and the
        /// handlers dereference _device. A second call subscribes the handler again and appends the
        /// model name to the header a second time.
        /// </summary>
        public void Intialize(Due_OrderManDevice device)
        {
            if (device == null)
            {
                throw new ArgumentNullException("device", "Cannot use a null device");
            }
            else
            {
                _device = device;

                _device.Changed += OnDeviceChanged;

                // Runs before the collapse below, so whether the detail labels get filled depends
                // on the height the control starts with.
                UpdateGUI(null);

                this.IsCollapsed = true;
                this.Visibility = Visibility.Visible;

                try
                {
                    // For a model "X1" the header gains "X1" and the resource looked up is
                    // "ModelImage_X1".
                    if (Due_StringUtils.HasContent(_device.Model) == true)
                    {
                        this.ModelGB.Header = this.ModelGB.Header.ToString() + _device.Model;
                        String modelImageName = "ModelImage_" + _device.Model;
                        // The as-cast gives null when the resource is missing or is not an image,
                        // and then the image is left unchanged.
                        System.Drawing.Image img = RalvaRio.Properties.Resources.ResourceManager.GetObject(modelImageName) as System.Drawing.Image;

                        if (img != null)
                        {
                            Due_BitmapImageToImageSourceConverter converter = new Due_BitmapImageToImageSourceConverter();
                            ImageSource source = converter.Convert(img, null, null, null) as ImageSource;

                            if (source != null)
                            {
                                this.ModelImage.Source = source;
                            }
                        }
                    }
                }
                catch (Exception exc)
                {
                    // A failed model or image lookup is only logged; the device is already bound
                    // and the control visible.
                    Error(exc.ToString());
                }
            }
        }

        /// <summary>
        /// Line cap for LogTB: 1000 when debug logging is enabled, otherwise 100.
        /// </summary>
        public Int32 MaxLogLines
        {
            get
            {
                if (_log.IsDebugEnabled == true)
                {
                    return 1000;
                }
                else
                {
                    return 100;
                }
            }
        }

        private void Debug(String txt)
        {
        }

        private void Info(String txt)
        {
        }

        private void Warn(String txt)
        {
        }

        /// <summary>
        /// Writes both to the logger and to LogTB only when error logging is enabled, so with that
        /// level off nothing reaches the text box either.
        /// </summary>
        private void Error(String txt)
        {
            if (_log.IsErrorEnabled == true)
            {
                Due_OrderManDeviceLogUtils.Error(_log, Device, txt);

                Due_WPFUtils.AppendLogMessage(LogTB, txt, MaxLogLines);
            }
        }

        /// <summary>
        /// Refreshes the label for the changed property, then, for a State change while a graph
        /// window is open, appends the old-to-new transition, using an empty string for a null
        /// value, and redraws the window.
        /// </summary>
        private void OnDeviceChanged(object sender, Due_PropertyChangedEventArgs args)
        {
            try
            {
                UpdateGUI(args.PropertyName);

                if (args.PropertyName == "State")
                {
                    if (_currentGraphWindow != null && _currentGraphGenerator != null)
                    {
                        _currentGraphGenerator.AppendStateTransition(Due_StringUtils.ToString(args.OldValue, String.Empty), Due_StringUtils.ToString(args.NewValue, String.Empty), String.Empty);

                        _currentGraphWindow.ForceUpdate();
                    }
                }
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        /// <summary>
        /// Called after a generator is created and before RenderStates. Defaults are black; the
        /// last source is highlighted blue, the last target red and the last edge green.
        /// </summary>
        private void SetupGraphGenerator()
        {
            _currentGraphGenerator.SourceDefaultColor = Color.Black;
            _currentGraphGenerator.TargetDefaultColor = Color.Black;
            _currentGraphGenerator.EdgeDefaultColor = Color.Black;

            _currentGraphGenerator.SourceHightlightColor = Color.Blue;
            _currentGraphGenerator.TargetHightlightColor = Color.Red;
            _currentGraphGenerator.EdgeHightlightColor = Color.Green;

            _currentGraphGenerator.HighlightLastSource = true;
            _currentGraphGenerator.HighlightLastTarget = true;
            _currentGraphGenerator.HighlightLastEdge = true;
        }

        public void ClearLog()
        {
            this.LogTB.Text = String.Empty;
        }

        #endregion

        #region controls View

        // Opens the device's channel for the action and closes it again, also when the action throws.
        private void OnOpenedDevice(Action action)
        {
            // OpenDevice runs before the try, so if it throws, neither the action nor CloseDevice
            // runs.
            Channel.OpenDevice(_device, OpenDeviceModes.ForceResetAll);
            try
            {
                action();
            }
            finally
            {
                Channel.CloseDevice(_device);
            }
        }

        private void DeviceResetBTN_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Passes false to ResetDevice, where the disconnect button passes true.
                OnOpenedDevice(() => OrderManManagerMax.ResetDevice(_device, false));
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        private void DeviceDisconnectBTN_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Same reset path as the reset button, but with true as the second argument.
                OnOpenedDevice(() => OrderManManagerMax.ResetDevice(_device, true));
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        private void ForceWaitingBTN_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Calls the display driver while the device is held open for the call.
                OnOpenedDevice(() => Display.DeviceWaitsForInput(_device, true));
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        private void ForceRenderingEnabledBTN_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Opens and closes the device inline rather than through OnOpenedDevice.
                Channel.OpenDevice(_device, OpenDeviceModes.ForceResetAll);

                _device.RenderingEnabled = true;

                Channel.CloseDevice(_device);
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        private void EnableMenuCardBTN_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Selects the menu card named "FullActive" while the device is open.
                OnOpenedDevice(() => OrderManManagerMax.SetMenuCard(_device, "FullActive"));
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        private void DisableMenuCardBTN_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Selects the menu card named "FullDeactive" while the device is open.
                OnOpenedDevice(() => OrderManManagerMax.SetMenuCard(_device, "FullDeactive"));
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        #endregion

        #region update gui functions

        /// <summary>
        /// With a property name, refreshes only the labels tied to it; with null, refreshes all of
        /// them. A few steps run on every call whatever the name.
        /// </summary>
        private void UpdateGUI(String propertyName)
        {
            // The main group is enabled only while the device's power state is On, and this is
            // rechecked on every call.
            Boolean isEnabled = _device.PowerState == Due_OrderManDevicePowerState.On;

            if (isEnabled != this.MainGB.IsEnabled)
            {
                this.MainGB.IsEnabled = isEnabled;
            }

            // Each of the four header properties triggers the same UpdateHeader, so a null refresh
            // rebuilds the header four times.
            if ((propertyName == "User") || (propertyName == null))
            {
                UpdateHeader();
            }

            if ((propertyName == "SerialNumber") || (propertyName == null))
            {
                UpdateHeader();
            }

            if ((propertyName == "IsLoggedIn") || (propertyName == null))
            {
                UpdateHeader();
            }

            if ((propertyName == "PowerState") || (propertyName == null))
            {
                UpdateHeader();
            }

            // The header and enabled state above stay current while collapsed; everything below is
            // skipped until the control expands.
            if (this.IsCollapsed == true)
            {
                return;
            }

            if ((propertyName == "IsListOpenedOnDisplay") || (propertyName == null))
            {
                this.IsListOpenedValLBL.Text = _device.IsListOpenedOnDisplay.ToString();
            }

            if ((propertyName == "State") || (propertyName == null))
            {
                this.StatusValLBL.Text = _device.State;
            }

            if ((propertyName == "LastResumableState") || (propertyName == null))
            {
                this.LastResumableStatusValLBL.Text = _device.LastResumableState;
            }

            // Either the raw property name or its Str variant refreshes the label, and the same
            // holds for the pairs below.
            if ((propertyName == "SalaStr") || (propertyName == "Sala") || (propertyName == null))
            {
                this.SalaValLBL.Text = _device.SalaStr;
            }

            if ((propertyName == "TavoloStr") || (propertyName == "Tavolo") || (propertyName == null))
            {
                this.TavoloValLBL.Text = _device.TavoloStr;
            }

            if ((propertyName == "TurnoAttivo") || (propertyName == null))
            {
                this.TurnoValLBL.Text = _device.TurnoAttivo.ToString();
            }

            if ((propertyName == "FamigliaComandaAttiva") || (propertyName == null))
            {
                this.FamigliaValLBL.Text = _device.FamigliaComandaAttiva.ToString();
            }

            if ((propertyName == "RenderingEnabled") || (propertyName == null))
            {
                this.RenderingEnabledValLBL.Text = _device.RenderingEnabled.ToString();
            }

            if ((propertyName == "IsWaitingUserInput") || (propertyName == null))
            {
                this.WaitingInputValLBL.Text = _device.IsWaitingUserInput.ToString();
            }

            if ((propertyName == "IsOpen") || (propertyName == null))
            {
                this.IsOpenValLBL.Text = _device.IsOpen.ToString();
            }

            // No property name is checked here, so the order number label is compared and
            // refreshed on every expanded update.
            if (this.ComandaValLBL.Text != _device.ComandaNumero.ToString())
            {
                this.ComandaValLBL.Text = _device.ComandaNumero.ToString();
            }

            if (this.ComandaIdValLBL.Text != _device.ComandaId.ToString())
            {
                this.ComandaIdValLBL.Text = _device.ComandaId.ToString();
            }

            if ((propertyName == "ComandaSelectedItemStr") || (propertyName == "ComandaSelectedItem") || (propertyName == null))
            {
                this.ComandaSelectedItemValLBL.Text = _device.ComandaSelectedItemStr;
            }

            if ((propertyName == "ComandaWindowLowerBoundIndex") || (propertyName == null))
            {
                // Shows the window range as start and end, e.g. a lower bound of 10 and a size of
                // 5 gives "10->15"; only a lower-bound change triggers it.
                this.ComandaWindowInfoValLBL.Text = _device.ComandaWindowLowerBoundIndex + "->" + (_device.ComandaWindowLowerBoundIndex + _device.ComandaWindowSize);
            }

            if ((propertyName == "CategoriaPietanzeStr") || (propertyName == "CategoriaPietanze") || (propertyName == null))
            {
                this.CategoriePietanzeSelectedItemValLBL.Text = _device.CategoriaPietanzeStr;
            }

            if ((propertyName == "LastAddedPietanzaStr") || (propertyName == "LastAddedPietanza") || (propertyName == null))
            {
                this.PietanzaSelectedItemValLBL.Text = _device.LastAddedPietanzaStr;
            }

            if ((propertyName == "CategoriaVariazioniAggiunteSelectedItemStr") || (propertyName == "CategoriaVariazioniAggiunteSelectedItem") || (propertyName == null))
            {
                this.CategoriaVariazioniAggiunteSelectedItemValLBL.Text = _device.CategoriaVariazioniAggiunteSelectedItemStr;
            }

            if ((propertyName == "CategoriaVariazioniDiminuzioniSelectedItemStr") || (propertyName == "CategoriaVariazioniDiminuzioniSelectedItem") || (propertyName == null))
            {
                this.CategoriaVariazioniDiminuzioniSelectedItemValLBL.Text = _device.CategoriaVariazioniDiminuzioniSelectedItemStr;
            }

            if ((propertyName == "CategoriaVariazioniSelectedItemStr") || (propertyName == "CategoriaVariazioniSelectedItem") || (propertyName == null))
            {
                this.CategoriaVariazioniSelectedItemValLBL.Text = _device.CategoriaVariazioniSelectedItemStr;
            }

            if ((propertyName == "MenuCardSchemaName") || (propertyName == null))
            {
                this.MenuCardSchemaNameLBL.Text = _device.MenuCardSchemaName;
            }

            if ((propertyName == "LastKeyCode") || (propertyName == null))
            {
                this.LastKeyCodeValLBL.Text = _device.LastKeyCode.ToString();
            }

            if ((propertyName == "LastUnhandledKeyCode") || (propertyName == null))
            {
                this.LastUnhandledKeyCodeValLBL.Text = _device.LastUnhandledKeyCode.ToString();
            }

            if ((propertyName == "LastScanCode") || (propertyName == null))
            {
                this.LastScanCodeValLBL.Text = _device.LastScanCode.ToString();
            }

            if ((propertyName == "FaxEnabled") || (propertyName == null))
            {
                // The header reads "(ATTIVO)" when fax is enabled and "(NON ATTIVO)" otherwise.
                this.FaxGB.Header = "Ultimo fax inviato " + (_device.FaxEnabled == true ? "(ATTIVO)" : "(NON ATTIVO)");
            }

            if ((propertyName == "LastFaxImage") || (propertyName == null))
            {
                // Reference comparison; a null fax image clears the shown image, and the reference
                // is recorded either way.
                if (_lastRenderedFaxImage != _device.LastFaxImage)
                {
                    if (_device.LastFaxImage != null)
                    {
                        this.FaxIMG.Source = Due_WPFUtils.ToBitmapSource(_device.LastFaxImage);
                    }
                    else
                    {
                        this.FaxIMG.Source = null;
                    }

                    _lastRenderedFaxImage = _device.LastFaxImage;
                }
            }
        }

        /// <summary>
        /// For serial 12, power On and user "op1" logged in, the header becomes "12 / On / op1
        /// (logged in)", and the user label gets "op1 (logged in)".
        /// </summary>
        private void UpdateHeader()
        {
            String userString = String.Format("{0} ({1})", _device.User, _device.IsLoggedIn == true ? "logged in" : "not logged in");

            this.MainGB.Header = _device.SerialNumber.ToString() + " / " + _device.PowerState.ToString() + " / " + userString;
            this.UsernameValLBL.Text = userString;
        }

        #endregion

        #region misc controls

        /// <summary>
        /// Prints the fax image visual with a title built from room, table, order number and user.
        /// </summary>
        private void StampaFaxBTN_Click(object sender, RoutedEventArgs e)
        {
            String documentTitle = String.Format("Sala '{0}'; Tavolo '{1}'; Comanda '{2}'; Utente '{3}';",
                                                      _device.SalaStr,
                                                      _device.TavoloStr,
                                                      _device.ComandaNumero,
                                                      _device.User);

            Due_PrintUtils.PrintVisual(this.FaxIMG, documentTitle, true);
        }

        private void DeviceGetStateBTN_Click(object sender, RoutedEventArgs e)
        {
            if (Device != null)
            {
                // Appends the device's XML dump to the log with a fixed cap of 100 lines rather
                // than MaxLogLines.
                Due_WPFUtils.AppendLogMessage(this.LogTB, Device.ToXml().ToString(), 100);
            }
        }

        private void ShowGraphBTN_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                // Acts only when the device has at least two history states and no graph window is
                // open; otherwise the click does nothing.
                if ((Device != null) && (Device.StatesHistory.Count > 1) && (_currentGraphWindow == null))
                {
                    // Uses the all-paths generator, where the other graph button uses the
                    // unique-paths one.
                    _currentGraphGenerator = new Due_WorkflowAllPathsGraphGenerator();

                    SetupGraphGenerator();

                    // Renders the whole history so far; later states arrive through
                    // OnDeviceChanged.
                    _currentGraphGenerator.RenderStates(Device.StatesHistory.ToArray());

                    GenerateNewGraphWindow();
                }
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        private void ShowUniqueGraphBTN_Click(object sender, RoutedEventArgs e)
        {
            try
            {
                if ((Device != null) && (Device.StatesHistory.Count > 1) && (_currentGraphWindow == null))
                {
                    _currentGraphGenerator = new Due_WorkflowUniquePathsGraphGenerator();

                    SetupGraphGenerator();

                    _currentGraphGenerator.RenderStates(Device.StatesHistory.ToArray());

                    GenerateNewGraphWindow();
                }
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        /// <summary>
        /// Gives the viewer the generator's Graph and hooks w_Closing; OnDeviceChanged then keeps
        /// appending transitions to the generator and calling ForceUpdate on this window.
        /// </summary>
        private void GenerateNewGraphWindow()
        {
            _currentGraphWindow = new Due_MsAglWindow();
            _currentGraphWindow.Viewer.Graph = _currentGraphGenerator.Graph;
            _currentGraphWindow.Closing += w_Closing;
            _currentGraphWindow.ShowInTaskbar = true;
            _currentGraphWindow.WindowStyle = WindowStyle.SingleBorderWindow;

            _currentGraphWindow.ForceUpdate();

            _currentGraphWindow.Show();

            // Both graph buttons stay disabled until w_Closing re-enables them.
            this.ShowGraphBTN.IsEnabled = false;
            this.ShowUniqueGraphBTN.IsEnabled = false;
        }

        /// <summary>
        /// Clears both graph fields so the next click can open a new window; the close itself is
        /// never cancelled.
        /// </summary>
        private void w_Closing(object sender, System.ComponentModel.CancelEventArgs e)
        {
            try
            {
                _currentGraphWindow = null;
                _currentGraphGenerator = null;

                this.ShowGraphBTN.IsEnabled = true;
                this.ShowUniqueGraphBTN.IsEnabled = true;
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        private void LogGB_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            try
            {
                // A double-click on the log group empties the text box.
                this.ClearLog();
            }
            catch (Exception exc)
            {
                Error(exc.ToString());
            }
        }

        private void MainGB_MouseDoubleClick(object sender, MouseButtonEventArgs e)
        {
            // Toggles between the collapsed and expanded heights; expanding triggers a full
            // refresh through the IsCollapsed setter.
            this.IsCollapsed = this.IsCollapsed == false;
        }      
        #endregion              
    }
}
