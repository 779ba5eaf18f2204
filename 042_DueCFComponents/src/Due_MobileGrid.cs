/*
 * Extends the SmartGrid with two ways of sizing columns to the grid's width: spreading the width
 * evenly over all columns, or sizing the last column relative to the first. Both estimate whether
 * a vertical scrollbar is showing by comparing the row count times the first row's height with the
 * control's height. Both log and swallow any exception, and both always end with UpdateLayout,
 * even after the early return on an empty grid.
 */
using System;
using System.Windows.Forms;
using log4net;
using Resco.Controls.SmartGrid;
using Due.Events;

namespace Due.CF.Components

{
    /// <summary>
    /// Encapsulates a ResCo SmartGrid providing mechanisms to adapt the column widths to the size of the grid.
    /// </summary>
    public class Due_MobileGrid : SmartGrid
    {
        private static readonly ILog _log = LogManager.GetLogger(typeof(Due_MobileGrid));

        /// <summary>
        /// Trys to adapting the column widths in order to fit the size of the Grid.
        /// </summary>
        public void TryAdaptFittingAllColumns()
        {
            try
            {
                if (this.Rows.Count == 0 || this.Columns.Count == 0)
                {
                    return;
                }

                // Treats every row as being as tall as the first.
                int GridRowsHeigth = this.Rows.Count * this.Rows[0].Height;

                bool VerticalScrollIsVisible = GridRowsHeigth > this.Height;

                double ColWidth = ((((double)this.Width)) / ((double)this.Columns.Count));

                if (VerticalScrollIsVisible == true)
                {
                    // Each column gives up an equal share of the scrollbar width: 240 pixels over
                    // 4 columns is 60.0, and with a ScrollWidth of 13 that becomes 60 - 3.25 =
                    // 56.75, truncated to 56.
                    int ColumnWidth = ((int)(((ColWidth - ((double)this.ScrollWidth) / ((double)this.Columns.Count)))));

                    foreach (Column col in this.Columns)
                    {
                        col.Width = ColumnWidth;
                    }
                }
                else
                {
                    foreach (Column col in this.Columns)
                    {
                        // Truncation leaves less than one pixel per column unused, for example 240
                        // over 7 columns gives 34 each and covers 238 pixels.
                        col.Width = ((int)(ColWidth));
                    }
                }
            }
            catch (Exception ex)
            {
                _log.Error("TryAdaptFittingAllColumns", ex);
            }
            finally
            {
                this.UpdateLayout();
            }

        }

        /// <summary>
        /// Trys to adapting the column widths in order to fit the size of the Grid.
        /// </summary>
        public void TryAdaptFittingLastColumn()
        {
            try
            {
                if (this.Rows.Count == 0 || this.Columns.Count == 0)
                {
                    return;
                }

                int GridRowsHeigth = this.Rows.Count * this.Rows[0].Height;

                bool VerticalScrollIsVisible = GridRowsHeigth > this.Height;

                Column firstCol = this.Columns[0];
                Column lastCol = this.Columns[this.Columns.Count - 1];

                int ColumnWidth = firstCol.Width - this.ScrollWidth;

                if (this.Columns.Count == 1)
                {
                    if (VerticalScrollIsVisible == true)
                    {
                        // A lone column fills the grid, less the scrollbar and one further pixel
                        // when the rows overflow.
                        firstCol.Width = this.Width - this.ScrollWidth - 1;
                    }
                    else
                    {
                        firstCol.Width = this.Width;
                    }
                }
                else
                {
                    if (VerticalScrollIsVisible == true)
                    {
                        // With a scrollbar, the last column is set to the first column's width
                        // minus ScrollWidth (80 and 13 give 67) only if it is at least as wide as
                        // the first; a narrower last column is left alone.
                        if (lastCol.Width >= firstCol.Width)
                        {
                            lastCol.Width = ColumnWidth;
                        }
                    }
                    else
                    {
                        // Without a scrollbar the last column copies the first column's width;
                        // middle columns are never changed by this method.
                        lastCol.Width = firstCol.Width;
                    }
                }
            }
            catch (Exception ex)
            {
                _log.Error("TryAdaptFittingLastColumn", ex);
            }
            finally
            {
                this.UpdateLayout();
            }

        }
    }

}
