#pragma warning disable 1591, 0649
namespace Due.CF.Components
{
    partial class Due_CurrentNetworkInterfaceMicroMonitor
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
            this.ApStrengthPB = new Due.CF.Components.Due_ProgressBar();
            this.Label9 = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // ApStrengthPB
            // 
            this.ApStrengthPB.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)
                        | System.Windows.Forms.AnchorStyles.Right)));
            this.ApStrengthPB.Location = new System.Drawing.Point(16, 0);
            this.ApStrengthPB.Maximum = 6;
            this.ApStrengthPB.Minimum = 1;
            this.ApStrengthPB.Name = "ApStrengthPB";
            this.ApStrengthPB.PercentageOnlyFormat = "{0}%";
            this.ApStrengthPB.ShowPercentage = true;
            this.ApStrengthPB.Size = new System.Drawing.Size(260, 23);
            this.ApStrengthPB.TabIndex = 1;
            this.ApStrengthPB.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.ApStrengthPB.TextAndPercentageFormat = "{0} [{1}%]";
            this.ApStrengthPB.TextColor = System.Drawing.SystemColors.HighlightText;
            this.ApStrengthPB.TextFont = null;
            this.ApStrengthPB.TextOnlyFormat = "{0}";
            this.ApStrengthPB.Value = 50;
            // 
            // Label9
            // 
            this.Label9.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
                        | System.Windows.Forms.AnchorStyles.Left)));
            this.Label9.Location = new System.Drawing.Point(1, 1);
            this.Label9.Name = "Label9";
            this.Label9.Size = new System.Drawing.Size(12, 18);
            this.Label9.Text = "R";
            // 
            // Due_CurrentNetworkInterfaceMicroMonitor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.Controls.Add(this.Label9);
            this.Controls.Add(this.ApStrengthPB);
            this.Name = "Due_CurrentNetworkInterfaceMicroMonitor";
            this.Size = new System.Drawing.Size(276, 23);
            this.ResumeLayout(false);

        }

        #endregion

        private System.ComponentModel.IContainer components;
        internal System.Windows.Forms.Label Label9;
        private Due_ProgressBar ApStrengthPB;
    }
}
#pragma warning restore 1591, 0649
