// Stands in for Resco.Controls.SmartGrid.Row and the grid's row list (Resco SmartGrid): a row holds one value per
// column, set as a whole (StringData) or one by one (the default Item property).
using System;
using System.Collections;
using System.Collections.Generic;

namespace Resco.Controls.SmartGrid
{
    public class Row
    {
        private object[] _data = new object[0];
        private int _height = -1;
        internal SmartGrid Grid;

        public Row() { }

        /// <summary>The values as text. The array set is kept, so writing into it changes the row.</summary>
        public string[] StringData
        {
            get
            {
                string[] kept = _data as string[];
                if (kept != null) return kept;
                string[] copy = new string[_data.Length];
                for (int i = 0; i < _data.Length; i++) copy[i] = _data[i] == null ? null : Convert.ToString(_data[i]);
                return copy;
            }
            set
            {
                _data = (object[])value ?? new object[0];
                if (Grid != null) Grid.Invalidate();
            }
        }

        /// <summary>The value of column <paramref name="index"/>, null past the last value</summary>
        public object this[int index]
        {
            get { return index >= 0 && index < _data.Length ? _data[index] : null; }
            set
            {
                if (index >= _data.Length || (value != null && !(value is string) && _data is string[]))
                {
                    object[] grown = new object[Math.Max(_data.Length, index + 1)];
                    Array.Copy(_data, grown, _data.Length);
                    _data = grown;
                }
                _data[index] = value;
                if (Grid != null) Grid.Invalidate();
            }
        }

        /// <summary>The row's height; until set, the grid's RowHeight</summary>
        public int Height
        {
            get { return _height >= 0 ? _height : Grid != null ? Grid.RowHeight : SmartGrid.DefaultRowHeight; }
            set
            {
                _height = value;
                if (Grid != null) Grid.UpdateLayout();
            }
        }
    }

    public class RowCollection : IEnumerable<Row>
    {
        private readonly List<Row> _items = new List<Row>();
        private readonly SmartGrid _grid;

        internal RowCollection(SmartGrid grid) { _grid = grid; }

        public int Count { get { return _items.Count; } }

        public Row this[int index] { get { return _items[index]; } }

        public int Add(Row row)
        {
            row.Grid = _grid;
            _items.Add(row);
            _grid.UpdateLayout();
            return _items.Count - 1;
        }

        public void RemoveAt(int index)
        {
            _items[index].Grid = null;
            _items.RemoveAt(index);
            _grid.RowsRemoved();
        }

        public void Clear()
        {
            foreach (Row r in _items) r.Grid = null;
            _items.Clear();
            _grid.RowsRemoved();
        }

        public IEnumerator<Row> GetEnumerator() { return _items.GetEnumerator(); }

        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
    }
}
