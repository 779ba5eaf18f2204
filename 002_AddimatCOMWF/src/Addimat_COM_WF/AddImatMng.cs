/*
 * Connects to a waiter-lock key reader through a virtual COM port and turns its messages into a
 * logged list and login or logout events. The user or a COM host picks a port, which the form
 * opens before starting a 300 ms timer; each tick asks the port for data in the current mode, and
 * replies come back through OnPortData. The Standard/Polling and ENQ1/ENQ9/alternate radio buttons
 * set gReadingMode, which the tick reads. Repeated polled codes are logged once until the list is
 * saved, while login or logout events fire on every reply. Disconnect and reconnect events from
 * the port stop and restart the timer.
 */
using System;
using System.Drawing;
using System.Threading;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;
using CyvaRia;
using AddimatVirtualComPort;

namespace Addimat_COM_WF
{ 
    [ComVisible(true)]
    [Guid("1382F466-58A9-4BF2-B4D9-A1F170ED6073")]
    [ProgId("Addimat_COM_WF")]
    [ClassInterface(ClassInterfaceType.None)]
    [ComSourceInterfaces(typeof(Addimat_COM_WF_Event))]
    public partial class AddImatMng : Form, Addimat_COM_WF_Method
    {
        /// <summary>
        /// Raised from OnPortData for every reply that is not "OUT", carrying the cleaned code
        /// text; exposed to COM hosts through the source interface.
        /// </summary>
        public delegate void OnLoggedInDelegate(string codice);
        public event OnLoggedInDelegate OnLoggedInEvent;

        /// <summary>
        /// Raised from OnPortData with the fixed string "OUT" when the reader reports that text.
        /// </summary>
        public delegate void OnLoggedOutDelegate(string codice);
        public event OnLoggedOutDelegate OnLoggedOutEvent;

        /// <summary>
        /// Last ENQ1 and ENQ9 codes added to the list, used to log a polled code only when it
        /// changes; both are reset to empty after a successful save.
        /// </summary>
        private string oldENQ1Num = "";
        private string oldENQ9Num = "";

        /// <summary>
        /// Mode passed to RequestData on each tick; Polling_Alternate makes the tick switch between
        /// ENQ1 and ENQ9 using gLastReadingMode.
        /// </summary>
        private VirtualComPort.TransmitMode gReadingMode;
        private VirtualComPort.TransmitMode gLastReadingMode;
        private bool gPolling;
        private VirtualComPort vcp;

        public AddImatMng()
        {
            InitializeComponent();

            vcp = new VirtualComPort();
            vcp.PortReadEvent += OnPortData;
            vcp.PortDisconnectedEvent += OnPortDisconnected;
            vcp.PortReconnectingEvent += OnPortReconnecting;
            vcp.PortReconnectedEvent += OnPortReconnected;

            gPolling = false;
            // Checking this button fires rbStandard_CheckedChanged, which already runs
            // setGUI_PollingMode once before the explicit call below.
            rbStandard.Checked = true;
            gReadingMode = VirtualComPort.TransmitMode.Standard;

            setGUI_PollingMode();
            // Draw connection state indication
            lbConnectState.Visible = false;

            // Set timer interval
            timer1.Interval = 300;
            cbComPort.Click += cbComPort_Clicked;
            FormClosing += MainForm_FormClosing;
            ScanPorts();

            // Empty handlers keep both events non-null, so OnPortData can invoke them directly
            // even when no COM host has subscribed.
            OnLoggedInEvent += voidIbuttonIn;
            OnLoggedOutEvent += voidIbuttonOut;
        }

        private void voidIbuttonIn(string param)
        {
        }

        private void voidIbuttonOut(string param)
        {
        }

        /// <summary>
        /// Refills the port list from the device manager, which returns names joined by ';'; empty
        /// pieces are skipped, so "COM3;COM5;" yields COM3 and COM5.
        /// </summary>
        private void ScanPorts()
        {
            // remove all items from the ComboBox
            cbComPort.Items.Clear();

            string szList = CyvaRia.DeviceManager.GetConnectedComPorts("Addimat USB 2 Waiter Lock (serial)");
            string[] arList = szList.Split(';');
            foreach (string port in arList)
                if (port.Length > 0 )
                    this.cbComPort.Items.Add(port);
        }

        /// <summary>
        /// Stops polling so no requests go to the missing port, and blanks the code fields;
        /// OnPortReconnected restarts the timer.
        /// </summary>
        private void OnPortDisconnected(string port)
        {
            timer1.Stop();
            Application.DoEvents();
            lbConnectState.Text = port + " disconnected.";
            lbConnectState.ForeColor = Color.Red;
            edt_Normal.Text = "";
            edt_Additional.Text = "";
            edtENQ9decimal.Text = "";
        }

        private void OnPortReconnecting(string port)
        {
            Application.DoEvents();
            lbConnectState.Text = port + " re-connecting ...";
            Application.DoEvents();
        }

        private void OnPortReconnected(string port)
        {
            Application.DoEvents();
            lbConnectState.Text = port + " connected.";
            lbConnectState.ForeColor = Color.Black;
            Application.DoEvents();

            timer1.Start();
        }

        /// <summary>
        /// Handles every reply from the port: CR and LF become spaces and the ends are trimmed, so
        /// "123\r\n" becomes "123" and line breaks inside the text stay as spaces.
        /// </summary>
        private void OnPortData(VirtualComPort.TransmitMode mode, string text)
        {
            text = text.Replace('\r', ' ');
            text = text.Replace('\n', ' ');

            text = text.Trim();
            // This format sorts as plain text in date order, which keeps the sorted list box
            // chronological.
            string time = DateTime.Now.ToString("yyyy.MM.dd HH:mm:ss"); 

            switch (mode)
            {
                // Standard mode logs every message, repeats included.
                case VirtualComPort.TransmitMode.Standard:
                    edt_Normal.Text = text;
                    listBox1.Items.Add(time + "   " + text);
                    butSaveToFile.Enabled = true;
                    break;

                case VirtualComPort.TransmitMode.Polling_ENQ1:
                    edt_Normal.Text = text;

                    // Polling returns the same code on each tick, so only a code that differs from
                    // the last logged one is added.
                    if (oldENQ1Num.CompareTo(text) != 0)
                    {
                        listBox1.Items.Add(time + "   " + text);
                        butSaveToFile.Enabled = true;
                        oldENQ1Num = text;
                    }
                    break;

                case VirtualComPort.TransmitMode.Polling_ENQ9:
                    // Reads two hex pairs at positions 15–16 and 18–19 as a high and low byte; for
                    // example "01" and "2C" give 0x01 * 256 + 0x2C = 300. A pair that is not hex
                    // makes byte.Parse throw, and the handler stops before updating the fields or
                    // raising events.
                    if (text.Length >= 20)
                    {
                        // Additional Number
                        //           1         2
                        // 012345678901234567890
                        // 21H000103C90227D8110105
                        byte ht = byte.Parse(text.Substring(15, 2), System.Globalization.NumberStyles.HexNumber);
                        byte lt = byte.Parse(text.Substring(18, 2), System.Globalization.NumberStyles.HexNumber);

                        int decimalValue = ht * 0x100 + lt;
                        edtENQ9decimal.Text = decimalValue.ToString();
                    }

                    edt_Additional.Text = text;

                    if (oldENQ9Num.CompareTo(text) != 0)
                    {
                        listBox1.Items.Add(time + "   " + text);
                        butSaveToFile.Enabled = true;
                        oldENQ9Num = text;
                    }
                    break;
            }
            
            // Events are not deduplicated: in polling mode the login event fires for every reply,
            // once per tick.
            if (text == "OUT")
            {
                OnLoggedOutEvent("OUT");
            }
            else
            {
                OnLoggedInEvent(text);
            }
        }

        /// <summary>
        /// Resets the display to the single ENQ1 field and sets gReadingMode from gPolling.
        /// Checking rbENQ1 first may fire rbENQ1_CheckedChanged, so the gReadingMode assignments
        /// below must come after it to win; in Standard mode the result is Standard even though
        /// rbENQ1 stays checked.
        /// </summary>
        private void setGUI_PollingMode()
        {
            rbENQ1.Checked = true;

            lbNormal.Visible = true;
            edt_Normal.Visible = true;
            edt_Normal.Text = "";

            edt_Additional.Visible = false;
            edtENQ9decimal.Visible = false;
            lbAdditional.Visible = false;
            lbAdditional.Visible = false;

            gReadingMode = VirtualComPort.TransmitMode.Polling_ENQ1;
            if (gPolling == true)
            {
                gReadingMode = VirtualComPort.TransmitMode.Polling_ENQ1;
                rbENQ1.Enabled = true;
                rbENQ9.Enabled = true;
                rbENQ1_ENQ9.Enabled = true;
                lbNormal.Text = "ENQ1";
            }
            else
            {
                gReadingMode = VirtualComPort.TransmitMode.Standard;
                rbENQ1.Enabled = false;
                rbENQ9.Enabled = false;
                rbENQ1_ENQ9.Enabled = false;
                lbNormal.Text = "Standard";
            }
        }

        /// <summary>
        /// Switching between Standard and Polling fires this handler and rbStandard_CheckedChanged;
        /// both read rbPolling.Checked, so either order gives the same state.
        /// </summary>
        private void rbPolling_CheckedChanged(object sender, EventArgs e)
        {
            gPolling = rbPolling.Checked;
            setGUI_PollingMode();
        }

        private void rbStandard_CheckedChanged(object sender, EventArgs e)
        {
            gPolling = rbPolling.Checked;
            setGUI_PollingMode();
        }

        private void rbENQ1_CheckedChanged(object sender, EventArgs e)
        {
            if (rbENQ1.Checked == true)
            {
                gReadingMode = VirtualComPort.TransmitMode.Polling_ENQ1;

                edt_Normal.Visible = true;
                edt_Normal.Text = "";
                lbNormal.Visible = true;
                lbNormal.Text = "ENQ1";

                edt_Additional.Visible = false;
                edtENQ9decimal.Visible = false;
                lbAdditional.Visible = false;
            }
        }

        private void rbENQ9_CheckedChanged(object sender, EventArgs e)
        {
            if (rbENQ9.Checked == true)
            {
                gReadingMode = VirtualComPort.TransmitMode.Polling_ENQ9;

                edt_Additional.Visible = true;
                edt_Additional.Text = "";
                edtENQ9decimal.Visible = true;
                edtENQ9decimal.Text = "";
                edt_Additional.Text = "";
                lbAdditional.Visible = true;
                lbAdditional.Text = "ENQ9";

                edt_Normal.Visible = false;
                lbNormal.Visible = false;
            }
        }

        /// <summary>
        /// Starting gLastReadingMode at ENQ9 makes the first tick request ENQ1, after which the
        /// tick flips between the two.
        /// </summary>
        private void rbENQ1_ENQ9_CheckedChanged(object sender, EventArgs e)
        {
            if (rbENQ1_ENQ9.Checked == true)
            {
                gReadingMode = VirtualComPort.TransmitMode.Polling_Alternate;
                gLastReadingMode = VirtualComPort.TransmitMode.Polling_ENQ9;

                edt_Normal.Visible = true;
                edt_Normal.Text = "";
                lbNormal.Visible = true;
                lbNormal.Text = "ENQ1";

                edt_Additional.Visible = true;
                edt_Additional.Text = "";
                edtENQ9decimal.Visible = true; 
                edtENQ9decimal.Text = "";
                lbAdditional.Visible = true;
                lbAdditional.Text = "ENQ9";
            }
        }

        /// <summary>
        /// Runs every 300 ms while a port is open; any exception from RequestData is discarded, so
        /// a failed request ends the tick and the next tick tries again.
        /// </summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            try
            {
                if (gReadingMode == VirtualComPort.TransmitMode.Polling_Alternate)
                {
                    if (gLastReadingMode == VirtualComPort.TransmitMode.Polling_ENQ1)
                    {
                        gLastReadingMode = VirtualComPort.TransmitMode.Polling_ENQ9;
                    }
                    else
                    {
                        gLastReadingMode = VirtualComPort.TransmitMode.Polling_ENQ1;
                    }
                    vcp.RequestData(gLastReadingMode);
                }
                else
                {
                    vcp.RequestData(gReadingMode);
                }
            }
            catch (Exception)
            {
            }
        }

        private void cbComPort_Clicked(object sender, EventArgs e)
        {
            ScanPorts();
        }

        /// <summary>
        /// Stops the timer and closes the current port before opening the chosen one; if opening
        /// fails, the method returns with the timer stopped and the status label showing the failure.
        /// </summary>
        private void cbComPort_SelectedIndexChanged(object sender, EventArgs e)
        {
            timer1.Stop();
            vcp.CloseComPort();

            string port = (string)this.cbComPort.SelectedItem;
            string errorString = "";
            if (vcp.OpenComPort(port, ref errorString) == false)
            {
                lbConnectState.Text = port + " cannot be opened.";
                lbConnectState.ForeColor = Color.Red;
                MessageBox.Show(port + " cannot be opened. Reason: " + errorString, "Error", MessageBoxButtons.OK);
                return;
            }

            // DoEvents lets the label repaint at once, since this runs on the UI thread.
            Application.DoEvents();
            lbConnectState.Text = port + " connected.";
            lbConnectState.ForeColor = Color.Black;
            lbConnectState.Visible = true;
            Application.DoEvents();

            timer1.Start();
        }

        private void MainForm_FormClosing(object sender, FormClosingEventArgs e)
        {
            thisDeviceClose();
        }

        /// <summary>
        /// Runs on form closing: the timer is stopped before the port closes, so no tick requests
        /// data from a closed port. Any exception yields false, which the closing handler does not
        /// check.
        /// </summary>
        private bool thisDeviceClose()
        {
            try
            {
            Cursor.Current = Cursors.WaitCursor;

            timer1.Stop();
            Application.DoEvents();
            Thread.Sleep(500);

            vcp.CloseComPort();
            Application.DoEvents();
            Thread.Sleep(500);

            Cursor.Current = Cursors.Default;

            MessageBox.Show("SCRIVIUNACOSA");
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }


        /// <summary>
        /// Entry point for COM hosts; closing the form raises FormClosing, which runs
        /// thisDeviceClose to stop polling and close the port.
        /// </summary>
        public bool DeviceClose()
        {
            this.Close();
            return true;
        }

        /// <summary>
        /// Pauses polling while the dialog is open and the file is written. After a successful
        /// write the list is cleared and both remembered codes are reset, so the next code read is
        /// logged even if it repeats; on a write error the list is kept. If polling was running, the
        /// timer restarts whether the dialog was confirmed or cancelled.
        /// </summary>
        private void butSaveToFile_Click(object sender, EventArgs e)
        {
            bool wasPolling = timer1.Enabled;
            timer1.Stop();

            SaveFileDialog saveFileDialog1 = new SaveFileDialog();
            saveFileDialog1.Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*";
            saveFileDialog1.FilterIndex = 1;
            saveFileDialog1.RestoreDirectory = true;

            if (saveFileDialog1.ShowDialog() == DialogResult.OK)
            {
                try
                {
                    string filename = saveFileDialog1.FileName;
                    using (TextWriter writer = new StreamWriter(filename))
                    {
                        foreach (string text in listBox1.Items)
                        {
                            writer.WriteLine(text);
                        }
                        writer.Close();
                    }
                    listBox1.Items.Clear();
                    oldENQ9Num = "";
                    oldENQ1Num = "";
                }
                catch (Exception ex)
                {
                    MessageBox.Show("Write not possible. Reason: " + ex.Message, "Error", MessageBoxButtons.OK);
                }
            }

            if (wasPolling)
                timer1.Start();
        }

        /// <summary>
        /// Entry point for COM hosts that pass a port number, turned into a name such as 4 giving
        /// "COM4". Show then Hide creates the window handle without leaving the form visible; after
        /// that it follows the same close, open and start-timer steps as choosing a port in the
        /// combo box.
        /// </summary>
        public bool DeviceOpen(int port, string errorString)
        {
            try
            {
                this.Show();
                this.Hide();

                timer1.Stop();

                vcp.CloseComPort();

                string portStr = "COM" + port.ToString();
                string errorString2 = "";
                if (vcp.OpenComPort(portStr, ref errorString2) == false)
                {
                    MessageBox.Show(portStr + " cannot be opened. Reason: " + errorString2, "Error", MessageBoxButtons.OK);
                    return false;
                }

                Application.DoEvents();
                lbConnectState.Text = portStr + " connected.";
                lbConnectState.ForeColor = Color.Black;
                lbConnectState.Visible = true;
                Application.DoEvents();

                timer1.Start();
                return true;

            }
            catch (Exception e)
            {
                errorString = e.Message;
                return false;
            }
        }
    }
}
