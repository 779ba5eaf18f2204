// Stands in for Resco.Controls.SmartGrid.Cell and the grid's event arguments (Resco SmartGrid): a cell is one
// column of one row of a grid.
using System;
using System.Windows.Forms;

namespace Resco.Controls.SmartGrid
{
    public class Cell
    {
        private readonly SmartGrid _grid;

        internal Cell(SmartGrid grid, int rowIndex, int columnIndex)
        {
            _grid = grid;
            RowIndex = rowIndex;
            ColumnIndex = columnIndex;
        }

        public int RowIndex { get; private set; }
        public int ColumnIndex { get; private set; }

        /// <summary>The row of the cell, null for no row</summary>
        public Row Row
        {
            get { return RowIndex >= 0 && RowIndex < _grid.Rows.Count ? _grid.Rows[RowIndex] : null; }
        }

        /// <summary>The value the row holds for this column</summary>
        public object Data
        {
            get { Row r = Row; return r == null || ColumnIndex < 0 ? null : r[ColumnIndex]; }
        }

        public string Text
        {
            get { object d = Data; return d == null ? string.Empty : Convert.ToString(d); }
        }

        /// <summary>The style the cell is drawn with; set from CustomizeCell, it holds while the cell is drawn</summary>
        public Style Style { get; set; }

        /// <summary>The top of the cell in the grid's client area</summary>
        public int Y { get { return _grid.RowTop(RowIndex); } }

        public bool Selected
        {
            get { return _grid.SelectedRowIndex == RowIndex && (_grid.FullRowSelect || _grid.SelectedColumnIndex == ColumnIndex); }
            set { if (value) _grid.Select(RowIndex, ColumnIndex); }
        }

        public bool IsInEditMode { get { return _grid.IsEditing(RowIndex, ColumnIndex); } }
    }

    public class CellEventArgs : EventArgs
    {
        public CellEventArgs(Cell cell) { Cell = cell; }

        public Cell Cell { get; private set; }
    }

    public class CustomizeCellEventArgs : EventArgs
    {
        public CustomizeCellEventArgs(Cell cell) { Cell = cell; }

        public Cell Cell { get; private set; }
    }

    public class CustomEditEventArgs : EventArgs
    {
        public CustomEditEventArgs(Cell cell, Control control)
        {
            Cell = cell;
            Control = control;
        }

        public Cell Cell { get; private set; }

        /// <summary>The editor the value was typed in</summary>
        public Control Control { get; private set; }

        /// <summary>Set to keep the cell's old value</summary>
        public bool Cancel { get; set; }
    }

    public delegate void CellEventHandler(object sender, CellEventArgs e);

    public delegate void CustomizeCellEventHandler(object sender, CustomizeCellEventArgs e);

    public delegate void CustomEditEventHandler(object sender, CustomEditEventArgs e);
}
