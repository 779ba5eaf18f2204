/*
 * A single docked bar that shows memory use as a percentage with a megabyte caption, refreshed
 * through the Due_TimedControl base with an Interval of 10000. The constructor fills the bar once
 * immediately rather than waiting for the first timer tick. Any failure in that first pass is
 * written to the console instead of being thrown.
 */
using System;
using System.Windows.Forms;
using Due.Utils;

namespace Due.CF.Components
{
    /// <summary>
    /// An High level simple horizontal memory indicator Control.
    /// This Control is based on Due_SimpleBatteryBar
    /// </summary>
    /// <remarks>This Control is based on Due_SimpleBatteryBar</remarks>
    /// <seealso cref="T:Due.CF.Components.Due_SimpleBatteryBar"/>
    /// <seealso cref="T:Due.CF.Components.Due_TimedControl"/>
    /// <seealso cref="T:System.Windows.Forms.Panel"/>
    public class Due_SimpleMemoryBar : Due_TimedControl
    {
        /// <summary>
        /// Constructs a new instance of a Due_SimpleMemoryBar control.
        /// </summary>
        /// <seealso cref="T:Due.CF.Components.Due_SimpleBatteryBar"/>
        /// <seealso cref="T:Due.CF.Components.Due_TimedControl"/>
        /// <seealso cref="T:System.Windows.Forms.Panel"/>
        public Due_SimpleMemoryBar()
        {
            InitializeComponent();

            Interval = 10000;
            Enabled = true;
            try
            {
                ExecuteSetupGui();
            }
            catch (Exception ex)
            {
                Console.WriteLine("Due_SimpleBatteryBar: " + ex.ToString());
            }
        }

        #region Component Designer generated code
        private Due_ProgressBar PB;

        /// <summary>
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.PB = new Due_ProgressBar();
            this.SuspendLayout();
            //
            //PB
            //
            this.PB.Dock = DockStyle.Fill;
            this.PB.Location = new System.Drawing.Point(0, 0);
            this.PB.Maximum = 10000;
            this.PB.Minimum = 0;
            this.PB.Name = "PB";
            this.PB.PercentageOnlyFormat = "{0}%";
            this.PB.ShowPercentage = false;
            this.PB.Size = new System.Drawing.Size(200, 18);
            this.PB.TabIndex = 0;
            this.PB.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.PB.TextAndPercentageFormat = "{0} [{1}%]";
            this.PB.TextColor = System.Drawing.SystemColors.HighlightText;
            this.PB.TextFont = null;
            this.PB.TextOnlyFormat = "{0}";
            this.PB.Value = 0;
            //
            //Due_SimpleBatteryBar
            //
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit;
            this.Controls.Add(PB);
            this.Name = "Due_SimpleBatteryBar";
            this.Size = new System.Drawing.Size(200, 18);
            this.ResumeLayout(false);
        }
        #endregion

        /// <summary>
        /// Executes the GUI setup when new data for the monitoring process arrives.
        /// </summary>
        protected override void ExecuteSetupGui()
        {
            int TTLQTot, TTLQRid, TTLPerc, FrLPerc, FrLQTot;

            Due_MemoryUtils.GetMemoryInfoMB(out TTLQTot, out TTLQRid, out TTLPerc, out FrLPerc, out FrLQTot);

            // The range is reset to 0..100 on every update, replacing the 10000 maximum set in
            // InitializeComponent, because Value receives a percentage.
            PB.Maximum = 100;
            PB.Minimum = 0;
            PB.Value = TTLPerc;
            // The caption is TTLQRid, a slash and TTLQTot, so 42 and 128 give "42/128 MB".
            PB.Text = TTLQRid + "/" + TTLQTot + " MB";
            // Lower is better here, with 80 and 95 passed as the warning and error thresholds for
            // the percentage.
            Due_BarUtils.SetBarColorLowerIsBetter(PB, 80, 95);
        }

        /// <summary>
        /// Executes the GUI setup when new data for the monitoring process arrives.
        /// </summary>
        protected override void ExecuteSetupGuiNoData()
        {
            // Only the caption changes; the bar keeps its last value and colour.
            PB.Text = "N.D.";
        }
    }
}
