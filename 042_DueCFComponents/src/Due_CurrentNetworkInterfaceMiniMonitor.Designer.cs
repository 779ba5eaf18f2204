#pragma warning disable 1591, 0649
namespace Due.CF.Components
{
    partial class Due_CurrentNetworkInterfaceMiniMonitor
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
            this.ApNameLBL = new System.Windows.Forms.Label();
            this.ApStrengthPB = new Due.CF.Components.Due_ProgressBar();
            this.SuspendLayout();
            // 
            // ApNameLBL
            // 
            this.ApNameLBL.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.ApNameLBL.Location = new System.Drawing.Point(0, 0);
            this.ApNameLBL.Name = "ApNameLBL";
            this.ApNameLBL.Size = new System.Drawing.Size(135, 20);
            // 
            // ApStrengthPB
            // 
            this.ApStrengthPB.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Right)
                        | System.Windows.Forms.AnchorStyles.None)));
            this.ApStrengthPB.Location = new System.Drawing.Point(141, 0);
            this.ApStrengthPB.Maximum = 6;
            this.ApStrengthPB.Minimum = 1;
            this.ApStrengthPB.Name = "ApStrengthPB";
            this.ApStrengthPB.Size = new System.Drawing.Size(79, 20);
            this.ApStrengthPB.TabIndex = 1;
            // 
            // Due_CurrentNetworkInterfaceMiniMonitor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(this.ApNameLBL);
            this.Controls.Add(this.ApStrengthPB);
            this.Name = "Due_CurrentNetworkInterfaceMiniMonitor";
            this.Size = new System.Drawing.Size(220, 20);
            this.ResumeLayout(false);
        }

        #endregion

        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.Label ApNameLBL;
        private Due_ProgressBar ApStrengthPB;
    }
}
#pragma warning restore 1591, 0649
