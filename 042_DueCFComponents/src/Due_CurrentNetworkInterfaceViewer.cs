/*
 * Shows the current network interface's IP address, subnet mask and gateway in three stacked
 * labels, refreshed by the inherited timer, which the constructor starts. Each tick reads
 * Due_NetUtils.CurrentNetworkInterface, and with no interface the labels read N.D. A
 * FormatException on one field marks just that label N.A. Any other exception makes the base call
 * ExecuteSetupGuiNoData, which writes Errore on every label.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Security.Cryptography;
using Due.Sys;
using Due.Utils;
using System.Windows.Forms;
using EasyPDA_NET.Due.NET;
using OpenNETCF.Net;
using log4net;

namespace Due.CF.Components
{
    public class Due_CurrentNetworkInterfaceViewer : Due_CurrentNetworkInterfaceMonitorBase
    {
        ILog _log = LogManager.GetLogger(typeof(Due_CurrentNetworkInterfaceViewer));

        public Due_CurrentNetworkInterfaceViewer()
        {
            InitializeComponent();
            // Starting here means the labels refresh every 2000 ms, the inherited default, without
            // the host calling Start.
            Start();

        }

        #region Overrides

        protected override void ExecuteSetupGui()
        {
            if (IsDisposed)
            {
                return;
            }
            // With no current interface every label falls back to N.D. rather than failing the
            // refresh.
            if (EasyPDA_NET.Due.NET.Due_NetUtils.CurrentNetworkInterface == null)
            {
                // Each label is checked for disposal because a tick can still arrive while the
                // control is being torn down.
                if (!lblIP.IsDisposed)
                { lblIP.Text = "IP: N.D."; }
                if (!lblSubNet.IsDisposed)
                { lblSubNet.Text = "Subnet: N.D."; }
                if (!lblGateway.IsDisposed)
                { lblGateway.Text = "Gateway: N.D."; }
            }
            else
            {

                // Each field has its own try, so a bad value in one still leaves the others
                // updated.
                try
                {
                    if (!lblIP.IsDisposed)
                    {
                        lblIP.Text = string.Format("IP: {0}", EasyPDA_NET.Due.NET.Due_NetUtils.CurrentNetworkInterface.CurrentIpAddress);
                    }
                }
                catch (System.FormatException)
                {
                    lblIP.Text = "IP: N.A.";
                }

                try
                {
                    if (!lblSubNet.IsDisposed)
                    {
                        lblSubNet.Text = string.Format("Subnet: {0}", EasyPDA_NET.Due.NET.Due_NetUtils.CurrentNetworkInterface.CurrentSubnetMask);
                    }
                }
                catch (System.FormatException)
                {
                    lblSubNet.Text = "Subnet: N.A.";
                }
                try
                {
                    if (!lblGateway.IsDisposed)
                    {
                        lblGateway.Text = string.Format("Gateway: {0}", EasyPDA_NET.Due.NET.Due_NetUtils.CurrentNetworkInterfaceGatewayAddress);
                    }
                }
                catch (System.FormatException)
                {
                    lblGateway.Text = "Gateway: N.A.";
                }
            }

        }

        protected override void ExecuteSetupGuiNoData()
        {
            if (IsDisposed)
            {
                return;
            }
            // Reached only when ExecuteSetupGui throws something other than a caught
            // FormatException.
            var errorMessage = "Errore";
            if (!lblIP.IsDisposed)
            {
                lblIP.Text = errorMessage;
            }
            if (!lblSubNet.IsDisposed)
            {
                lblSubNet.Text = errorMessage;
            }
            if (!lblGateway.IsDisposed)
            {
                lblGateway.Text = errorMessage;
            }

        }

        #endregion

        #region Designer Like Code
        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Label lblGateway;
        internal System.Windows.Forms.Label lblSubNet;
        internal System.Windows.Forms.Label lblIP;
        private System.Windows.Forms.Timer timer1;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            if (disposing && (timer1 != null))
            {
                timer1.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// The labels are added in reverse order so that, docked to the top, lblIP ends up first,
        /// then subnet, then gateway, matching their 0, 16 and 32 locations.
        /// </summary>
        private void InitializeComponent()
        {
            this.lblGateway = new System.Windows.Forms.Label();
            this.lblSubNet = new System.Windows.Forms.Label();
            this.lblIP = new System.Windows.Forms.Label();
            this.timer1 = new System.Windows.Forms.Timer();
            this.SuspendLayout();

            this.lblGateway.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblGateway.Location = new System.Drawing.Point(0, 32);
            this.lblGateway.Name = "lblGateway";
            this.lblGateway.Size = new System.Drawing.Size(240, 16);
            this.lblGateway.Text = "IP";

            this.lblSubNet.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblSubNet.Location = new System.Drawing.Point(0, 16);
            this.lblSubNet.Name = "lblSubNet";
            this.lblSubNet.Size = new System.Drawing.Size(240, 16);
            this.lblSubNet.Text = "Subnet";

            this.lblIP.Dock = System.Windows.Forms.DockStyle.Top;
            this.lblIP.Location = new System.Drawing.Point(0, 0);
            this.lblIP.Name = "lblIP";
            this.lblIP.Size = new System.Drawing.Size(240, 16);
            this.lblIP.Text = "IP";

            this.timer1.Enabled = true;
            this.timer1.Interval = 1000;

            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.Controls.Add(this.lblGateway);
            this.Controls.Add(this.lblSubNet);
            this.Controls.Add(this.lblIP);
            this.Name = "Due_CurrentNetworkInterfaceViewer";
            this.Size = new System.Drawing.Size(240, 50);
            this.ResumeLayout(false);

        }
        #endregion
    }
}
