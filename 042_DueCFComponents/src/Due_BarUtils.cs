/*
 * Colours a progress bar green, yellow or red by comparing its Value against two limits, in either
 * direction, and sets the text colour for contrast. Both methods do nothing in design mode.
 */
using System.Drawing;
using Due.Utils;

namespace Due.CF.Components
{
    public static class Due_BarUtils
    {
        /// <summary>
        /// A Value at or above upperLimit turns light green, at or below lowerLimit red with white
        /// text, and anything between yellow. With limits 30 and 70, 85 is green, 30 is red and 50
        /// is yellow.
        /// </summary>
        public static void SetBarColorHigherIsBetter(Due_ProgressBar ApStrengthPB, int lowerLimit, int upperLimit)
        {
            if (Due_DesignUtils.IsDesignMode(ApStrengthPB))
            {
                return;
            }

            if (ApStrengthPB.Value >= upperLimit)
            {
                ApStrengthPB.ForeColor = Color.LightGreen;
                ApStrengthPB.TextColor = Color.Black;
            }
            else if (ApStrengthPB.Value <= lowerLimit)
            {
                ApStrengthPB.ForeColor = Color.Red;
                ApStrengthPB.TextColor = Color.White;
            }
            else
            {
                // Reached only when zero lies strictly between the limits; the bar is then filled
                // to Maximum and its colours are left as they were.
                if (ApStrengthPB.Value == 0)
                {
                    ApStrengthPB.Value = ApStrengthPB.Maximum;
                }
                else
                {
                    ApStrengthPB.ForeColor = Color.Yellow;
                    ApStrengthPB.TextColor = Color.Black;
                }
            }
        }
        /// <summary>
        /// Mirror of the method above for readings where less is better: at or above upperLimit is
        /// red, at or below lowerLimit light green, and between is yellow.
        /// </summary>
        public static void SetBarColorLowerIsBetter(Due_ProgressBar ApStrengthPB, int lowerLimit, int upperLimit)
        {
            if (Due_DesignUtils.IsDesignMode(ApStrengthPB))
            {
                return;
            }

            if (ApStrengthPB.Value >= upperLimit)
            {
                ApStrengthPB.ForeColor = Color.Red;
                ApStrengthPB.TextColor = Color.White;
            }
            else if (ApStrengthPB.Value <= lowerLimit)
            {
                ApStrengthPB.ForeColor = Color.LightGreen;
                ApStrengthPB.TextColor = Color.Black;
            }
            else
            {
                if (ApStrengthPB.Value == 0)
                {
                    ApStrengthPB.Value = ApStrengthPB.Maximum;
                }
                else
                {
                    ApStrengthPB.ForeColor = Color.Yellow;
                    ApStrengthPB.TextColor = Color.Black;
                }
            }
        }
    }
}
