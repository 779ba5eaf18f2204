#pragma warning disable 1591, 0649
namespace Due.CF.Components
{
    partial class Due_CurrentNetworkInterfaceMasterViewer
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
            this.label1 = new System.Windows.Forms.Label();
            this.due_CurrentNetworkInterfaceViewer1 = new Due.CF.Components.Due_CurrentNetworkInterfaceViewer();
            this.label2 = new System.Windows.Forms.Label();
            this.due_CurrentNetworkInterfaceMonitor1 = new Due.CF.Components.Due_CurrentNetworkInterfaceMonitor();
            this.SuspendLayout();
            // 
            // label1
            // 
            this.label1.Dock = System.Windows.Forms.DockStyle.Top;
            this.label1.Font = new System.Drawing.Font("Tahoma", 11F, System.Drawing.FontStyle.Regular);
            this.label1.Location = new System.Drawing.Point(0, 0);
            this.label1.Name = "label1";
            this.label1.Size = new System.Drawing.Size(240, 20);
            this.label1.Text = "Stato della connessione";
            // 
            // due_CurrentNetworkInterfaceViewer1
            // 
            this.due_CurrentNetworkInterfaceViewer1.Dock = System.Windows.Forms.DockStyle.Top;
            this.due_CurrentNetworkInterfaceViewer1.Location = new System.Drawing.Point(0, 20);
            this.due_CurrentNetworkInterfaceViewer1.Name = "due_CurrentNetworkInterfaceViewer1";
            this.due_CurrentNetworkInterfaceViewer1.Size = new System.Drawing.Size(240, 75);
            this.due_CurrentNetworkInterfaceViewer1.TabIndex = 2;
            // 
            // label2
            // 
            this.label2.Dock = System.Windows.Forms.DockStyle.Top;
            this.label2.Font = new System.Drawing.Font("Tahoma", 11F, System.Drawing.FontStyle.Regular);
            this.label2.Location = new System.Drawing.Point(0, 95);
            this.label2.Name = "label2";
            this.label2.Size = new System.Drawing.Size(240, 20);
            this.label2.Text = "Rete wireless";
            // 
            // due_CurrentNetworkInterfaceMonitor1
            // 
            this.due_CurrentNetworkInterfaceMonitor1.Dock = System.Windows.Forms.DockStyle.Top;
            this.due_CurrentNetworkInterfaceMonitor1.Location = new System.Drawing.Point(0, 115);
            this.due_CurrentNetworkInterfaceMonitor1.Name = "due_CurrentNetworkInterfaceMonitor1";
            this.due_CurrentNetworkInterfaceMonitor1.Size = new System.Drawing.Size(240, 75);
            this.due_CurrentNetworkInterfaceMonitor1.TabIndex = 4;
            // 
            // Due_CurrentNetworkInterfaceMasterViewer
            // 
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.Controls.Add(this.due_CurrentNetworkInterfaceMonitor1);
            this.Controls.Add(label2);
            this.Controls.Add(this.due_CurrentNetworkInterfaceViewer1);
            this.Controls.Add(label1);
            this.Name = "Due_CurrentNetworkInterfaceMasterViewer";
            this.Size = new System.Drawing.Size(240, 240);
            this.ResumeLayout(false);
        }

        #endregion

        private System.ComponentModel.IContainer components;

        private System.Windows.Forms.Label label1;

        private Due_CurrentNetworkInterfaceViewer due_CurrentNetworkInterfaceViewer1;
        private System.Windows.Forms.Label label2;
        private Due_CurrentNetworkInterfaceMonitor due_CurrentNetworkInterfaceMonitor1;
    }
}
#pragma warning restore 1591, 0649
