/*
 * Lays out a battery bar, a memory bar and a network interface monitor side by side in an 18-pixel
 * strip, 80 pixels each. Only the network monitor is wired to this control's members. Its
 * WarningLevel and ErrorLevel are exposed here, and Start, Stop and Visible are passed on to it.
 */
using System.ComponentModel;
using System.Drawing;
using System.Security.Cryptography;
using Due.Sys;
using Due.Utils;
using System.Windows.Forms;
using OpenNETCF.Net;

namespace Due.CF.Components
{
    public class Due_StatusMeters : UserControl, Due_IStartable, Due_IStoppable
    {
        public Due_StatusMeters()
        {
            InitializeComponent();
        }

        #region Control Specific Properties

        /// <summary>
        /// Passes straight through to the network monitor; the layout code sets it to 3, with
        /// ErrorLevel at 5.
        /// </summary>
        public int WarningLevel
        {
            get { return this.due_CurrentNetworkInterfaceMicroMonitor1.WarningLevel; }
            set { this.due_CurrentNetworkInterfaceMicroMonitor1.WarningLevel = value; }
        }

        public int ErrorLevel
        {
            get { return this.due_CurrentNetworkInterfaceMicroMonitor1.ErrorLevel; }
            set { this.due_CurrentNetworkInterfaceMicroMonitor1.ErrorLevel = value; }
        }

        #endregion

        public new bool Visible
        {
            get { return base.Visible; }
            set
            {
                // The monitor is skipped once disposed, so hiding the strip during teardown does
                // not touch a disposed control.
                if (due_CurrentNetworkInterfaceMicroMonitor1.IsDisposed == false)
                {
                    due_CurrentNetworkInterfaceMicroMonitor1.Visible = value;
                }
                base.Visible = value;
            }
        }

        /// <summary>
        /// Starts only the network monitor; the battery and memory bars are not started here.
        /// </summary>
        public void Start()
        {
            if (Due_DesignUtils.IsDesignMode(this))
            {
                return;
            }
            due_CurrentNetworkInterfaceMicroMonitor1.Start();
        }

        public void Stop()
        {
            if (Due_DesignUtils.IsDesignMode(this))
            {
                return;
            }
            due_CurrentNetworkInterfaceMicroMonitor1.Stop();
        }

        #region Designer Like Code
        private System.ComponentModel.IContainer components;
        private Due_CurrentNetworkInterfaceMicroMonitor due_CurrentNetworkInterfaceMicroMonitor1;
        private Due_BatteryBar due_BatteryBar1;
        private Due_MemoryBar due_MemoryBar1;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.due_CurrentNetworkInterfaceMicroMonitor1 = new Due_CurrentNetworkInterfaceMicroMonitor();
            this.due_BatteryBar1 = new Due_BatteryBar();
            this.due_MemoryBar1 = new Due_MemoryBar();
            this.SuspendLayout();

            this.due_CurrentNetworkInterfaceMicroMonitor1.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                | System.Windows.Forms.AnchorStyles.Left)
                | System.Windows.Forms.AnchorStyles.Right)));
            this.due_CurrentNetworkInterfaceMicroMonitor1.ErrorLevel = 5;
            this.due_CurrentNetworkInterfaceMicroMonitor1.Font = new System.Drawing.Font("Arial", 7F, System.Drawing.FontStyle.Regular);
            this.due_CurrentNetworkInterfaceMicroMonitor1.Location = new System.Drawing.Point(160, 0);
            this.due_CurrentNetworkInterfaceMicroMonitor1.Name = "due_CurrentNetworkInterfaceMicroMonitor1";
            this.due_CurrentNetworkInterfaceMicroMonitor1.Size = new System.Drawing.Size(80, 18);
            this.due_CurrentNetworkInterfaceMicroMonitor1.TabIndex = 0;
            this.due_CurrentNetworkInterfaceMicroMonitor1.WarningLevel = 3;

            this.due_BatteryBar1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                | System.Windows.Forms.AnchorStyles.Left)));
            this.due_BatteryBar1.Font = new System.Drawing.Font("Arial", 7F, System.Drawing.FontStyle.Regular);
            this.due_BatteryBar1.Location = new System.Drawing.Point(0, 0);
            this.due_BatteryBar1.Name = "due_BatteryBar1";
            this.due_BatteryBar1.Size = new System.Drawing.Size(80, 18);
            this.due_BatteryBar1.TabIndex = 1;

            this.due_MemoryBar1.Font = new System.Drawing.Font("Arial", 7F, System.Drawing.FontStyle.Regular);
            this.due_MemoryBar1.Location = new System.Drawing.Point(80, 0);
            this.due_MemoryBar1.Name = "due_MemoryBar1";
            this.due_MemoryBar1.Size = new System.Drawing.Size(80, 18);
            this.due_MemoryBar1.TabIndex = 2;

            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.Controls.Add(this.due_MemoryBar1);
            this.Controls.Add(this.due_BatteryBar1);
            this.Controls.Add(this.due_CurrentNetworkInterfaceMicroMonitor1);
            this.Name = "Due_StatusMeters";
            this.Size = new System.Drawing.Size(240, 18);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
