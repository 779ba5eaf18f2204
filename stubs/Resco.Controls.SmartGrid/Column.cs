// Stands in for Resco.Controls.SmartGrid.Column and the grid's column list (Resco SmartGrid).
using System.Collections;
using System.Collections.Generic;

namespace Resco.Controls.SmartGrid
{
    public class Column
    {
        private int _width = 50;
        internal SmartGrid Grid;

        public string Name { get; set; }
        public string HeaderText { get; set; }
        public Alignment Alignment { get; set; }

        /// <summary>Whether the cells of this column raise CustomizeCell when drawn</summary>
        public bool CustomizeCells { get; set; }

        public EditMode EditMode { get; set; }
        public CellEditType CellEdit { get; set; }

        public int Width
        {
            get { return _width; }
            set
            {
                _width = value < 0 ? 0 : value;
                if (Grid != null) Grid.UpdateLayout();
            }
        }
    }

    public class ColumnCollection : IEnumerable<Column>
    {
        private readonly List<Column> _items = new List<Column>();
        private readonly SmartGrid _grid;

        internal ColumnCollection(SmartGrid grid) { _grid = grid; }

        public int Count { get { return _items.Count; } }

        public Column this[int index] { get { return _items[index]; } }

        public int Add(Column column)
        {
            column.Grid = _grid;
            _items.Add(column);
            _grid.UpdateLayout();
            return _items.Count - 1;
        }

        public void Clear()
        {
            foreach (Column c in _items) c.Grid = null;
            _items.Clear();
            _grid.UpdateLayout();
        }

        public IEnumerator<Column> GetEnumerator() { return _items.GetEnumerator(); }

        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
    }
}
