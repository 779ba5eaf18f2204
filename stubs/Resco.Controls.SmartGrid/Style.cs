// Stands in for Resco.Controls.SmartGrid.Style and the grid's style list (Resco SmartGrid): a named set of colours,
// font and text placement that a cell is drawn with.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace Resco.Controls.SmartGrid
{
    public class Style
    {
        public Style()
        {
            BackColor = Color.Empty;
            ForeColor = Color.Empty;
            TextAlignment = Alignment.AlignLeft;
        }

        public string Name { get; set; }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
        public Alignment TextAlignment { get; set; }
    }

    public class StyleCollection : IEnumerable<Style>
    {
        private readonly List<Style> _items = new List<Style>();

        public int Count { get { return _items.Count; } }

        public Style this[int index] { get { return _items[index]; } }

        /// <summary>The style of that name, or null</summary>
        public Style this[string name] { get { return _items.Find(s => string.Equals(s.Name, name, StringComparison.Ordinal)); } }

        public int Add(Style style)
        {
            _items.Add(style);
            return _items.Count - 1;
        }

        public bool Contains(string name) { return this[name] != null; }

        public IEnumerator<Style> GetEnumerator() { return _items.GetEnumerator(); }

        IEnumerator IEnumerable.GetEnumerator() { return _items.GetEnumerator(); }
    }
}
