#pragma warning disable 1591, 0649
namespace Due.CF.Components
{
    partial class Due_CurrentNetworkInterfaceMonitor
    {
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.ApPowerLBL = new System.Windows.Forms.Label();
            this.ApNameLBL = new System.Windows.Forms.Label();
            this.due_CurrentNetworkInterfaceMicroMonitor1 = new Due.CF.Components.Due_CurrentNetworkInterfaceMicroMonitor();
            this.SuspendLayout();
            // 
            // ApPowerLBL
            // 
            this.ApPowerLBL.Dock = System.Windows.Forms.DockStyle.Top;
            this.ApPowerLBL.Location = new System.Drawing.Point(0, 20);
            this.ApPowerLBL.Name = "ApPowerLBL";
            this.ApPowerLBL.Size = new System.Drawing.Size(240, 20);
            // 
            // ApNameLBL
            // 
            this.ApNameLBL.Dock = System.Windows.Forms.DockStyle.Top;
            this.ApNameLBL.Location = new System.Drawing.Point(0, 0);
            this.ApNameLBL.Name = "ApNameLBL";
            this.ApNameLBL.Size = new System.Drawing.Size(240, 20);
            // 
            // due_CurrentNetworkInterfaceMicroMonitor1
            // 
            this.due_CurrentNetworkInterfaceMicroMonitor1.Dock = System.Windows.Forms.DockStyle.Top;
            this.due_CurrentNetworkInterfaceMicroMonitor1.Location = new System.Drawing.Point(0, 40);
            this.due_CurrentNetworkInterfaceMicroMonitor1.Name = "due_CurrentNetworkInterfaceMicroMonitor1";
            this.due_CurrentNetworkInterfaceMicroMonitor1.Size = new System.Drawing.Size(240, 20);
            this.due_CurrentNetworkInterfaceMicroMonitor1.TabIndex = 5;
            // 
            // Due_CurrentNetworkInterfaceMonitor
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.Controls.Add(this.due_CurrentNetworkInterfaceMicroMonitor1);
            this.Controls.Add(this.ApPowerLBL);
            this.Controls.Add(this.ApNameLBL);
            this.Name = "Due_CurrentNetworkInterfaceMonitor";
            this.Size = new System.Drawing.Size(240, 60);
            this.ResumeLayout(false);

        }

        #endregion

        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Label ApPowerLBL;

        private System.Windows.Forms.Label ApNameLBL;

        private Due_CurrentNetworkInterfaceMicroMonitor due_CurrentNetworkInterfaceMicroMonitor1;

    }
}
#pragma warning restore 1591, 0649
