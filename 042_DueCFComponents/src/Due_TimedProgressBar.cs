/*
 * Animates a five-step progress bar on the inherited timer, one step per tick, to show that work
 * is going on.
 */
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Due.CF.Components
{
    public class Due_TimedProgressBar : Due_TimedControl
    {
        public Due_TimedProgressBar()
        {
            InitializeComponent();
        }

        protected override void ExecuteSetupGui()
        {
            // Wraps before incrementing, so the bar cycles 1, 2, 3, 4, 5, 1 and never shows 0
            // after the first tick.
            if (due_ProgressBar1.Value >= due_ProgressBar1.Maximum)
            {
                due_ProgressBar1.Value = 0;
            }
            due_ProgressBar1.Value += 1;
        }

        protected override void ExecuteSetupGuiNoData()
        {
        }

        #region Designer Like Code
        private System.ComponentModel.IContainer components;
        private Due_ProgressBar due_ProgressBar1;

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
            this.due_ProgressBar1 = new Due_ProgressBar();
            this.SuspendLayout();

            this.due_ProgressBar1.BorderColor = System.Drawing.Color.Black;
            this.due_ProgressBar1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.due_ProgressBar1.ForeColor = System.Drawing.SystemColors.Highlight;
            this.due_ProgressBar1.Location = new System.Drawing.Point(0, 0);
            this.due_ProgressBar1.Maximum = 5;
            this.due_ProgressBar1.Minimum = 0;
            this.due_ProgressBar1.Name = "due_ProgressBar1";
            this.due_ProgressBar1.PercentageOnlyFormat = "{0}%";
            this.due_ProgressBar1.ShowPercentage = false;
            this.due_ProgressBar1.Size = new System.Drawing.Size(200, 18);
            this.due_ProgressBar1.TabIndex = 0;
            this.due_ProgressBar1.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.due_ProgressBar1.TextAndPercentageFormat = "{0} [{1}%]";
            this.due_ProgressBar1.TextColor = System.Drawing.SystemColors.HighlightText;
            this.due_ProgressBar1.TextFont = null;
            this.due_ProgressBar1.TextOnlyFormat = "{0}";
            this.due_ProgressBar1.Value = 0;

            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.Controls.Add(this.due_ProgressBar1);
            this.Name = "Due_TimedProgressBar";
            this.Size = new System.Drawing.Size(200, 18);
            this.ResumeLayout(false);

        }
        #endregion

    }
}
