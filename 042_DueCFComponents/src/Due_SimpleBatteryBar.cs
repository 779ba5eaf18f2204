/*
 * Shows the battery charge as a 0 to 100 percentage bar, refreshed every 60 seconds and once at
 * construction. Due_BarUtils colours it using 30 and 70 as limits.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Due.CF.Components
{
    public class Due_SimpleBatteryBar : Due_TimedControl
    {
        public Due_SimpleBatteryBar()
        {
            InitializeComponent();
            this.Interval = 60000;
            // Going through the hidden Enabled setter starts the timer, and the immediate refresh
            // fills the bar without waiting a minute.
            this.Enabled = true;
            try
            {
                ExecuteSetupGui();
            }
            catch (Exception ex)
            {
                Console.WriteLine("Due_SimpleBatteryBar: " + ex);
            }
        }

        #region Designer Like Code
        private Due_ProgressBar BatteryPB;

        private void InitializeComponent()
        {
            this.BatteryPB = new Due_ProgressBar();
            this.SuspendLayout();

            this.BatteryPB.Dock = System.Windows.Forms.DockStyle.Fill;
            this.BatteryPB.Location = new System.Drawing.Point(0, 0);
            this.BatteryPB.Maximum = 100;
            this.BatteryPB.Minimum = 0;
            this.BatteryPB.Name = "BatteryPB";
            this.BatteryPB.PercentageOnlyFormat = "{0}%";
            this.BatteryPB.ShowPercentage = true;
            this.BatteryPB.Size = new System.Drawing.Size(200, 18);
            this.BatteryPB.TabIndex = 0;
            this.BatteryPB.TextAlign = System.Drawing.ContentAlignment.TopCenter;
            this.BatteryPB.TextAndPercentageFormat = "{0} [{1}%]";
            this.BatteryPB.TextColor = System.Drawing.SystemColors.HighlightText;
            this.BatteryPB.TextFont = null;
            this.BatteryPB.TextOnlyFormat = "{0}";
            this.BatteryPB.Value = 0;

            this.AutoScaleMode = AutoScaleMode.Inherit;
            this.Controls.Add(BatteryPB);
            this.Name = "Due_SimpleBatteryBar";
            this.Size = new System.Drawing.Size(200, 18);
            this.ResumeLayout(false);

        }
        #endregion

        protected override void ExecuteSetupGui()
        {
            int batteryLeft = Due.Sys.Due_MobileDeviceUtils.GetBatteryLeftPercentage();
            // Zero or less is treated as no reading: the bar shows N.D. with Value 0, which the
            // colour rule turns red.
            if (batteryLeft > 0)
            {
                // ShowPercentage and empty Text are set before Value so the final re-render uses
                // PercentageOnlyFormat; for example, 55 shows "55%" on yellow.
                BatteryPB.ShowPercentage = true;
                BatteryPB.Text = string.Empty;
                BatteryPB.Value = batteryLeft;
            }
            else
            {
                BatteryPB.ShowPercentage = false;
                BatteryPB.Text = "N.D.";
                BatteryPB.Value = 0;
            }
            Due_BarUtils.SetBarColorHigherIsBetter(BatteryPB, 30, 70);
        }

        protected override void ExecuteSetupGuiNoData()
        {
            // Keeps the last Value and colours and only replaces the caption with N.D.
            BatteryPB.Text = "N.D.";
            BatteryPB.ShowPercentage = false;
        }
    }
}
