// Stands in for Resco.Controls.SmartGrid.SmartGrid (Resco SmartGrid, Compact Framework): an owner-drawn WinForms
// grid. It draws its rows and columns with the styles the CustomizeCell handlers choose, selects a cell (or its
// row) on a tap, scrolls with its scroll bar, the wheel or a finger drag, edits the cells of AlwaysOn columns in a
// text box, and raises SelectionChanged, CellClick, CustomizeCell and AfterCustomEdit.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Resco.Controls.SmartGrid
{
    public class SmartGrid : Control
    {
        internal const int DefaultRowHeight = 16;
        private const int DragThreshold = 4;

        private readonly ColumnCollection _columns;
        private readonly RowCollection _rows;
        private readonly StyleCollection _styles = new StyleCollection();
        private readonly VScrollBar _vScroll = new VScrollBar();
        private readonly TextBox _editor = new TextBox();
        private int _rowHeight = DefaultRowHeight;
        private int _scrollWidth = 13;
        private int _selectedRow = -1;
        private int _selectedColumn = -1;
        private int _editRow = -1;
        private int _editColumn = -1;
        private BorderStyle _borderStyle = BorderStyle.None;
        private bool _columnHeadersVisible = true;
        private bool _fullRowSelect;
        private Point _mouseDownAt;
        private int _mouseDownScroll;
        private bool _dragging;
        private bool _mouseDown;
        private bool _scrolling;

        public SmartGrid()
        {
            _columns = new ColumnCollection(this);
            _rows = new RowCollection(this);
            SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
            BackColor = SystemColors.Window;
            ForeColor = SystemColors.WindowText;
            GridLineColor = SystemColors.ControlDark;
            SelectionBackColor = SystemColors.Highlight;
            SelectionForeColor = SystemColors.HighlightText;
            HeaderForeColor = SystemColors.ControlText;
            TouchScrolling = true;

            _vScroll.Visible = false;
            _vScroll.Scroll += (s, e) => Invalidate();
            _vScroll.ValueChanged += (s, e) => { PlaceEditor(); Invalidate(); };
            Controls.Add(_vScroll);

            _editor.Visible = false;
            _editor.BorderStyle = BorderStyle.None;
            _editor.KeyDown += Editor_KeyDown;
            _editor.Leave += (s, e) => EndEdit();
            Controls.Add(_editor);
        }

        #region Members the code calls

        public ColumnCollection Columns { get { return _columns; } }
        public RowCollection Rows { get { return _rows; } }
        public StyleCollection Styles { get { return _styles; } }

        public int RowHeight
        {
            get { return _rowHeight; }
            set { _rowHeight = value; UpdateLayout(); }
        }

        /// <summary>Width of the vertical scroll bar</summary>
        public int ScrollWidth
        {
            get { return _scrollWidth; }
            set { _scrollWidth = value; UpdateLayout(); }
        }

        /// <summary>Height of the horizontal scroll bar (the grid never scrolls sideways here)</summary>
        public int ScrollHeight { get; set; }

        public bool ColumnHeadersVisible
        {
            get { return _columnHeadersVisible; }
            set { _columnHeadersVisible = value; UpdateLayout(); }
        }

        public bool FullRowSelect
        {
            get { return _fullRowSelect; }
            set { _fullRowSelect = value; Invalidate(); }
        }

        public bool TouchScrolling { get; set; }
        public TouchScrollDirection TouchScrollDirection { get; set; }
        public CustomizeCellMode CustomizeCellMode { get; set; }
        public Color GridLineColor { get; set; }
        public Color SelectionBackColor { get; set; }
        public Color SelectionForeColor { get; set; }
        public Color HeaderForeColor { get; set; }
        public bool HeaderVistaStyle { get; set; }

        public BorderStyle BorderStyle
        {
            get { return _borderStyle; }
            set { _borderStyle = value; Invalidate(); }
        }

        public event EventHandler SelectionChanged;
        public event CellEventHandler CellClick;
        public event CustomizeCellEventHandler CustomizeCell;
        public event CustomEditEventHandler AfterCustomEdit;

        /// <summary>The selected cell; with nothing selected its row and column indexes are -1</summary>
        public Cell SelectedCell { get { return new Cell(this, _selectedRow, _selectedColumn); } }

        /// <summary>The cell at that row and column, or null when there is none</summary>
        public Cell Cells(int row, int column)
        {
            if (row < 0 || row >= _rows.Count || column < 0 || column >= _columns.Count) return null;
            return new Cell(this, row, column);
        }

        /// <summary>Selects the cell, brings it into view and opens its editor when its column edits in place</summary>
        public void ActivateCell(int row, int column)
        {
            Select(row, column);
            EnsureVisible(row);
        }

        /// <summary>Lays out rows and columns again after a change</summary>
        public void UpdateLayout()
        {
            UpdateScrollBar();
            PlaceEditor();
            Invalidate();
        }

        #endregion

        #region Selection and editing

        internal int SelectedRowIndex { get { return _selectedRow; } }
        internal int SelectedColumnIndex { get { return _selectedColumn; } }

        internal bool IsEditing(int row, int column)
        {
            return _editRow >= 0 && _editRow == row && _editColumn == column;
        }

        internal void Select(int row, int column)
        {
            if (row < 0 || row >= _rows.Count || column < 0 || column >= _columns.Count) return;
            if (row == _selectedRow && column == _selectedColumn) return;
            EndEdit();
            _selectedRow = row;
            _selectedColumn = column;
            if (_columns[column].EditMode == EditMode.AlwaysOn) BeginEdit(row, column);
            Invalidate();
            EventHandler handler = SelectionChanged;
            if (handler != null) handler(this, EventArgs.Empty);
        }

        internal void RowsRemoved()
        {
            EndEdit();
            if (_selectedRow >= _rows.Count)
            {
                _selectedRow = -1;
                _selectedColumn = -1;
            }
            UpdateLayout();
        }

        private void BeginEdit(int row, int column)
        {
            _editRow = row;
            _editColumn = column;
            _editor.Text = new Cell(this, row, column).Text;
            _editor.Font = Font;
            _editor.Visible = true;
            PlaceEditor();
            _editor.Focus();
            _editor.SelectAll();
        }

        // Hands the typed text to AfterCustomEdit; unless a handler cancels, the row takes it.
        private void EndEdit()
        {
            if (_editRow < 0) return;
            int row = _editRow, column = _editColumn;
            _editor.Visible = false;
            _editRow = _editColumn = -1;
            if (row >= _rows.Count) return;
            var args = new CustomEditEventArgs(new Cell(this, row, column), _editor);
            CustomEditEventHandler handler = AfterCustomEdit;
            if (handler != null) handler(this, args);
            if (!args.Cancel) _rows[row][column] = _editor.Text;
            Invalidate();
        }

        private void Editor_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Enter)
            {
                e.Handled = true;
                EndEdit();
                Focus();
            }
            else if (e.KeyCode == Keys.Escape)
            {
                e.Handled = true;
                _editor.Visible = false;
                _editRow = _editColumn = -1;
                Focus();
            }
        }

        private void PlaceEditor()
        {
            if (_editRow < 0) return;
            Rectangle r = CellBounds(_editRow, _editColumn);
            _editor.Bounds = new Rectangle(r.X + 1, r.Y + 1, Math.Max(1, r.Width - 1), Math.Max(1, r.Height - 1));
        }

        #endregion

        #region Geometry and scrolling

        private int HeaderHeight { get { return _columnHeadersVisible ? Font.Height + 6 : 0; } }

        private int ContentHeight
        {
            get
            {
                int h = 0;
                foreach (Row r in _rows) h += r.Height;
                return h;
            }
        }

        private int ScrollOffset { get { return _scrolling ? _vScroll.Value : 0; } }

        /// <summary>Top of a row in the client area (after scrolling)</summary>
        internal int RowTop(int row)
        {
            int y = HeaderHeight - ScrollOffset;
            for (int i = 0; i < row && i < _rows.Count; i++) y += _rows[i].Height;
            return y;
        }

        private int ColumnLeft(int column)
        {
            int x = 0;
            for (int i = 0; i < column; i++) x += _columns[i].Width;
            return x;
        }

        private Rectangle CellBounds(int row, int column)
        {
            return new Rectangle(ColumnLeft(column), RowTop(row), _columns[column].Width, _rows[row].Height);
        }

        private void HitTest(Point p, out int row, out int column)
        {
            row = column = -1;
            if (p.Y < HeaderHeight) return;
            int y = HeaderHeight - ScrollOffset;
            for (int i = 0; i < _rows.Count; i++)
            {
                int h = _rows[i].Height;
                if (p.Y >= y && p.Y < y + h) { row = i; break; }
                y += h;
            }
            int x = 0;
            for (int j = 0; j < _columns.Count; j++)
            {
                int w = _columns[j].Width;
                if (p.X >= x && p.X < x + w) { column = j; break; }
                x += w;
            }
        }

        private void UpdateScrollBar()
        {
            int visible = Math.Max(0, ClientSize.Height - HeaderHeight);
            int content = ContentHeight;
            bool show = content > visible && visible > 0;
            _vScroll.Bounds = new Rectangle(ClientSize.Width - _scrollWidth, HeaderHeight, _scrollWidth, visible);
            if (show)
            {
                _vScroll.Minimum = 0;
                _vScroll.Maximum = content - 1;
                _vScroll.LargeChange = Math.Max(1, visible);
                _vScroll.SmallChange = Math.Max(1, _rowHeight);
                if (_vScroll.Value > content - visible) _vScroll.Value = Math.Max(0, content - visible);
            }
            else if (_scrolling)
            {
                _vScroll.Value = 0;
            }
            _scrolling = show;
            _vScroll.Visible = show;
        }

        private void ScrollTo(int offset)
        {
            if (!_scrolling) return;
            int max = Math.Max(0, _vScroll.Maximum - _vScroll.LargeChange + 1);
            _vScroll.Value = Math.Max(0, Math.Min(max, offset));
        }

        private void EnsureVisible(int row)
        {
            if (row < 0 || row >= _rows.Count || !_scrolling) return;
            int top = RowTop(row) + ScrollOffset - HeaderHeight;
            int visible = ClientSize.Height - HeaderHeight;
            if (top < ScrollOffset) ScrollTo(top);
            else if (top + _rows[row].Height > ScrollOffset + visible) ScrollTo(top + _rows[row].Height - visible);
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            UpdateScrollBar();
            PlaceEditor();
        }

        protected override void OnMouseWheel(MouseEventArgs e)
        {
            base.OnMouseWheel(e);
            ScrollTo(ScrollOffset - Math.Sign(e.Delta) * 3 * _rowHeight);
        }

        #endregion

        #region Mouse

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            if (_editRow < 0) Focus();
            _mouseDown = true;
            _dragging = false;
            _mouseDownAt = e.Location;
            _mouseDownScroll = ScrollOffset;
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (!_mouseDown || !TouchScrolling) return;
            int dy = e.Y - _mouseDownAt.Y;
            if (!_dragging && Math.Abs(dy) > DragThreshold) _dragging = true;
            if (_dragging) ScrollTo(_mouseDownScroll - dy);
        }

        // A tap (not a drag) selects the cell under it and raises CellClick.
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            bool wasTap = _mouseDown && !_dragging;
            _mouseDown = false;
            _dragging = false;
            if (!wasTap) return;
            int row, column;
            HitTest(e.Location, out row, out column);
            if (row < 0 || column < 0) return;
            Select(row, column);
            CellEventHandler handler = CellClick;
            if (handler != null) handler(this, new CellEventArgs(new Cell(this, row, column)));
        }

        #endregion

        #region Drawing

        protected override void OnPaint(PaintEventArgs e)
        {
            System.Drawing.Graphics g = e.Graphics;
            g.Clear(BackColor);
            int width = ClientSize.Width - (_scrolling ? _scrollWidth : 0);
            int header = HeaderHeight;

            using (var gridPen = new Pen(GridLineColor))
            {
                int top = header - ScrollOffset;
                g.SetClip(new Rectangle(0, header, width, Math.Max(0, ClientSize.Height - header)));
                for (int i = 0; i < _rows.Count; i++)
                {
                    int h = _rows[i].Height;
                    if (top + h > header && top < ClientSize.Height)
                    {
                        int x = 0;
                        for (int j = 0; j < _columns.Count; j++)
                        {
                            int w = _columns[j].Width;
                            if (w > 0) DrawCell(g, gridPen, i, j, new Rectangle(x, top, w, h));
                            x += w;
                        }
                    }
                    top += h;
                }
                g.ResetClip();

                if (header > 0)
                {
                    using (var back = new SolidBrush(HeaderVistaStyle ? SystemColors.ControlDark : SystemColors.Control))
                    using (var fore = new SolidBrush(HeaderForeColor))
                    {
                        g.FillRectangle(back, 0, 0, width, header);
                        int x = 0;
                        foreach (Column c in _columns)
                        {
                            if (c.Width > 0)
                            {
                                var r = new Rectangle(x, 0, c.Width, header);
                                g.DrawString(c.HeaderText ?? string.Empty, Font, fore, r, Format(c.Alignment));
                                g.DrawRectangle(gridPen, r.X, r.Y, r.Width - 1, r.Height - 1);
                            }
                            x += c.Width;
                        }
                    }
                }
            }

            if (_borderStyle != BorderStyle.None)
                ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.WindowFrame, ButtonBorderStyle.Solid);
            base.OnPaint(e);
        }

        private void DrawCell(System.Drawing.Graphics g, Pen gridPen, int row, int column, Rectangle r)
        {
            var cell = new Cell(this, row, column);
            Column col = _columns[column];
            CustomizeCellEventHandler customize = CustomizeCell;
            if (customize != null && (col.CustomizeCells || CustomizeCellMode == CustomizeCellMode.VisibleCells))
                customize(this, new CustomizeCellEventArgs(cell));

            Style style = cell.Style;
            bool selected = _selectedRow == row && (_fullRowSelect || _selectedColumn == column);
            Color back = selected ? SelectionBackColor : style != null && !style.BackColor.IsEmpty ? style.BackColor : BackColor;
            Color fore = selected ? SelectionForeColor : style != null && !style.ForeColor.IsEmpty ? style.ForeColor : ForeColor;
            Font font = style != null && style.Font != null ? style.Font : Font;
            Alignment alignment = style != null && style.TextAlignment != Alignment.AlignLeft ? style.TextAlignment : col.Alignment;

            using (var b = new SolidBrush(back)) g.FillRectangle(b, r);
            using (var f = new SolidBrush(fore)) g.DrawString(cell.Text, font, f, r, Format(alignment));
            g.DrawRectangle(gridPen, r.X, r.Y, r.Width - 1, r.Height - 1);
        }

        private static StringFormat Format(Alignment alignment)
        {
            var f = new StringFormat { LineAlignment = StringAlignment.Center, Trimming = StringTrimming.EllipsisCharacter };
            switch (alignment)
            {
                case Alignment.MiddleCenter:
                case Alignment.Fill:
                    f.Alignment = StringAlignment.Center;
                    break;
                case Alignment.Far:
                    f.Alignment = StringAlignment.Far;
                    break;
                default:
                    f.Alignment = StringAlignment.Near;
                    break;
            }
            return f;
        }

        #endregion
    }
}
