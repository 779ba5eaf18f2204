// Stands in for TOLAPControlGeneral of the RadarSoft RadarCube WinForms controls: the base of the pivot grid and the
// chart. It is bound to a TOLAPCube; while the cube is active it groups the cube's table by the hierarchies placed
// in rows and columns (a hierarchy made of a ChildrenList gives one level per child; a date hierarchy with a
// BIMembersType takes that calendar part of the date), sums the measures shown, and hands the result to the grid or
// chart. A field list docked beside the view lists hierarchies and measures; its menu places them. The layout
// (grid state) and the field list's docking (dock state) are saved to and read from XML files. Hierarchies placed in
// pages are kept in the layout and filter nothing (no member selection is offered).
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using RadarSoft.WinForms.Desktop;

namespace RadarSoft.WinForms
{
    /// <summary>A hierarchy of the cube as a control places it.</summary>
    public class THierarchy
    {
        internal THierarchy(TCubeHierarchy cubeHierarchy)
        {
            CubeHierarchy = cubeHierarchy;
        }

        public TCubeHierarchy CubeHierarchy { get; private set; }
        public string UniqueName { get { return CubeHierarchy.UniqueName; } }
        public string DisplayName { get { return CubeHierarchy.DisplayName; } }
        public override string ToString() { return DisplayName; }
    }

    /// <summary>A measure of the cube as a control shows it.</summary>
    public class TMeasure
    {
        internal TMeasure(TCubeMeasure cubeMeasure)
        {
            CubeMeasure = cubeMeasure;
        }

        public TCubeMeasure CubeMeasure { get; private set; }
        public string UniqueName { get { return CubeMeasure.UniqueName; } }
        public string DisplayName { get { return CubeMeasure.DisplayName; } }
        public override string ToString() { return DisplayName; }
    }

    /// <summary>The hierarchies of the active cube bound to a control.</summary>
    public class TDimensions
    {
        readonly TOLAPControlGeneral _owner;
        internal TDimensions(TOLAPControlGeneral owner) { _owner = owner; }

        public THierarchy FindHierarchy(string uniqueName)
        {
            TCubeHierarchy h = _owner.ActiveHierarchies().FirstOrDefault(x => string.Equals(x.UniqueName, uniqueName, StringComparison.OrdinalIgnoreCase));
            return h == null ? null : new THierarchy(h);
        }
    }

    /// <summary>The measures of the active cube bound to a control.</summary>
    public class TMeasures
    {
        readonly TOLAPControlGeneral _owner;
        internal TMeasures(TOLAPControlGeneral owner) { _owner = owner; }

        public TMeasure Find(string uniqueName)
        {
            TCubeMeasure m = _owner.ActiveMeasures().FirstOrDefault(x => string.Equals(x.UniqueName, uniqueName, StringComparison.OrdinalIgnoreCase));
            return m == null ? null : new TMeasure(m);
        }
    }

    public abstract class TOLAPControlGeneral : UserControl
    {
        TOLAPCube _cube;
        string _currencyFormatString = "C";
        readonly List<string> _rows = new List<string>();
        readonly List<string> _columns = new List<string>();
        readonly List<string> _pages = new List<string>();
        readonly List<string> _measures = new List<string>();
        bool _measuresPlaced;
        readonly ListBox _fieldList = new ListBox();
        readonly Splitter _splitter = new Splitter();

        protected TOLAPControlGeneral(Control view)
        {
            Dimensions = new TDimensions(this);
            Measures = new TMeasures(this);
            view.Dock = DockStyle.Fill;
            _fieldList.Dock = DockStyle.Left;
            _fieldList.Width = 160;
            _splitter.Dock = DockStyle.Left;
            var menu = new ContextMenuStrip();
            foreach (TLayoutArea area in new[] { TLayoutArea.Rows, TLayoutArea.Columns, TLayoutArea.Pages, TLayoutArea.None })
            {
                TLayoutArea a = area;
                menu.Items.Add(a == TLayoutArea.None ? "Remove" : "Move to " + a, null, (s, e) => PlaceSelectedField(a));
            }
            _fieldList.ContextMenuStrip = menu;
            Controls.Add(view);
            Controls.Add(_splitter);
            Controls.Add(_fieldList);
        }

        public TOLAPCube Cube
        {
            get { return _cube; }
            set
            {
                if (_cube != null) _cube.ActiveChanged -= Cube_ActiveChanged;
                _cube = value;
                if (_cube != null) _cube.ActiveChanged += Cube_ActiveChanged;
                RefreshView();
            }
        }

        /// <summary>The .NET format of measures whose DefaultFormat is "Currency".</summary>
        public string CurrencyFormatString
        {
            get { return _currencyFormatString; }
            set { _currencyFormatString = value; RefreshView(); }
        }

        public TDimensions Dimensions { get; private set; }
        public TMeasures Measures { get; private set; }

        /// <summary>Moves a hierarchy to the end of an area (None: out of the layout).</summary>
        public void PivotingLast(THierarchy hierarchy, TLayoutArea to)
        {
            if (hierarchy == null) throw new ArgumentNullException("hierarchy");
            _rows.Remove(hierarchy.UniqueName);
            _columns.Remove(hierarchy.UniqueName);
            _pages.Remove(hierarchy.UniqueName);
            if (to == TLayoutArea.Rows) _rows.Add(hierarchy.UniqueName);
            else if (to == TLayoutArea.Columns) _columns.Add(hierarchy.UniqueName);
            else if (to == TLayoutArea.Pages) _pages.Add(hierarchy.UniqueName);
            RefreshView();
        }

        /// <summary>Shows a measure (any area) or takes it out of the view (None).</summary>
        public void Pivoting(TMeasure measure, TLayoutArea to)
        {
            if (measure == null) throw new ArgumentNullException("measure");
            _measures.Remove(measure.UniqueName);
            if (to != TLayoutArea.None) _measures.Add(measure.UniqueName);
            _measuresPlaced = true;
            RefreshView();
        }

        #region Grid state and dock state
        public void SaveUncompressed(Stream stream, TStreamContent content)
        {
            var state = new XElement("OLAPState",
                new XElement("Rows", _rows.Select(n => new XElement("Hierarchy", n))),
                new XElement("Columns", _columns.Select(n => new XElement("Hierarchy", n))),
                new XElement("Pages", _pages.Select(n => new XElement("Hierarchy", n))),
                new XElement("Measures", _measures.Select(n => new XElement("Measure", n))));
            WriteState(state);
            new XDocument(state).Save(stream);
        }

        public void Load(string path)
        {
            XElement state;
            using (FileStream fs = File.OpenRead(path))
                state = XDocument.Load(fs).Root;
            ReadNames(state, "Rows", _rows);
            ReadNames(state, "Columns", _columns);
            ReadNames(state, "Pages", _pages);
            ReadNames(state, "Measures", _measures);
            _measuresPlaced = true;
            ReadState(state);
            RefreshView();
        }

        public void SaveAsXml(string path)
        {
            var dock = new XElement("DockState",
                new XElement("FieldList",
                    new XAttribute("Dock", _fieldList.Dock),
                    new XAttribute("Width", _fieldList.Width),
                    new XAttribute("Visible", _fieldList.Visible)));
            using (FileStream fs = File.Create(path))
                new XDocument(dock).Save(fs);
        }

        public void LoadDockFrom(string path)
        {
            XElement fieldList;
            using (FileStream fs = File.OpenRead(path))
                fieldList = XDocument.Load(fs).Root.Element("FieldList");
            if (fieldList == null) return;
            var dock = (DockStyle)Enum.Parse(typeof(DockStyle), (string)fieldList.Attribute("Dock"));
            _fieldList.Dock = dock;
            _splitter.Dock = dock;
            _fieldList.Width = (int)fieldList.Attribute("Width");
            _fieldList.Visible = (bool)fieldList.Attribute("Visible");
            _splitter.Visible = _fieldList.Visible;
        }

        static void ReadNames(XElement state, string area, List<string> names)
        {
            names.Clear();
            XElement e = state.Element(area);
            if (e != null) names.AddRange(e.Elements().Select(x => x.Value));
        }

        protected virtual void WriteState(XElement state) { }
        protected virtual void ReadState(XElement state) { }
        #endregion

        #region Pivot
        internal IEnumerable<TCubeHierarchy> ActiveHierarchies()
        {
            return _cube != null && _cube.Active ? _cube.AllHierarchies() : Enumerable.Empty<TCubeHierarchy>();
        }

        internal IEnumerable<TCubeMeasure> ActiveMeasures()
        {
            return _cube != null && _cube.Active ? _cube.Measures : Enumerable.Empty<TCubeMeasure>();
        }

        void Cube_ActiveChanged(object sender, EventArgs e)
        {
            if (_cube.Active && !_measuresPlaced)
            {
                _measures.Clear();
                _measures.AddRange(_cube.Measures.Where(m => m.Visible).Select(m => m.UniqueName));
                _measuresPlaced = true;
            }
            RefreshView();
        }

        /// <summary>Shows the cube's data as laid out now; null when the cube is closed.</summary>
        protected abstract void ShowPivot(TPivot pivot);

        protected void RefreshView()
        {
            _fieldList.Items.Clear();
            foreach (TCubeHierarchy h in ActiveHierarchies().Where(h => h.Visible))
                _fieldList.Items.Add(new THierarchy(h));
            foreach (TCubeMeasure m in ActiveMeasures())
                _fieldList.Items.Add(new TMeasure(m));
            ShowPivot(_cube != null && _cube.Active ? BuildPivot() : null);
        }

        void PlaceSelectedField(TLayoutArea area)
        {
            if (_fieldList.SelectedItem is THierarchy) PivotingLast((THierarchy)_fieldList.SelectedItem, area);
            else if (_fieldList.SelectedItem is TMeasure) Pivoting((TMeasure)_fieldList.SelectedItem, area);
        }

        List<TCubeHierarchy> Levels(List<string> names)
        {
            var levels = new List<TCubeHierarchy>();
            foreach (string name in names)
            {
                TCubeHierarchy h = ActiveHierarchies().FirstOrDefault(x => x.UniqueName == name);
                if (h == null) continue;
                if (h.Origin == THierarchyOrigin.Collection && h.ChildrenList.Count > 0) levels.AddRange(h.ChildrenList);
                else levels.Add(h);
            }
            return levels;
        }

        TPivot BuildPivot()
        {
            var p = new TPivot();
            p.RowLevels = Levels(_rows);
            p.ColumnLevels = Levels(_columns);
            p.Measures = _measures.Select(n => _cube.Measures.FirstOrDefault(m => m.UniqueName == n)).Where(m => m != null).ToList();
            string tableName = p.Measures.Select(m => m.DataTable).Concat(p.RowLevels.Concat(p.ColumnLevels).Select(h => h.DataTable)).FirstOrDefault();
            DataTable table = tableName == null ? null : _cube.TableOf(tableName);
            p.Fill(table);
            return p;
        }

        /// <summary>The .NET format string for a measure's DefaultFormat.</summary>
        protected internal string FormatOf(TCubeMeasure measure)
        {
            switch (measure.DefaultFormat)
            {
                case null:
                case "":
                case "Standard": return "#,##0.00";
                case "Currency": return CurrencyFormatString;
                case "Percent": return "0.00%";
                case "Fixed": return "0.00";
                case "General Number": return "G";
                default: return measure.DefaultFormat;
            }
        }
        #endregion
    }

    /// <summary>A member of a level: its key (null for the unknown member) and the text shown.</summary>
    public sealed class TMember
    {
        public object Key;
        public string Text;
    }

    /// <summary>The measures summed by the members of the row levels and the column levels.</summary>
    public sealed class TPivot
    {
        public List<TCubeHierarchy> RowLevels;
        public List<TCubeHierarchy> ColumnLevels;
        public List<TCubeMeasure> Measures;
        public List<TMember[]> Rows = new List<TMember[]>();
        public List<TMember[]> Columns = new List<TMember[]>();
        decimal?[,,] _values;

        /// <summary>Sum of measure m in row r and column c; -1 for the total over all rows or all columns.</summary>
        public decimal? Value(int r, int c, int m)
        {
            return _values[r < 0 ? Rows.Count : r, c < 0 ? Columns.Count : c, m];
        }

        internal void Fill(DataTable table)
        {
            var rowIds = new List<string>();
            var colIds = new List<string>();
            var rowsById = new Dictionary<string, TMember[]>();
            var colsById = new Dictionary<string, TMember[]>();
            IEnumerable<DataRow> data = table == null ? Enumerable.Empty<DataRow>() : table.Rows.Cast<DataRow>();
            foreach (DataRow dr in data)
            {
                rowIds.Add(Add(rowsById, RowLevels.Select(l => MemberOf(l, dr)).ToArray()));
                colIds.Add(Add(colsById, ColumnLevels.Select(l => MemberOf(l, dr)).ToArray()));
            }
            Rows = rowsById.Values.OrderBy(t => t, TupleComparer.Instance).ToList();
            Columns = colsById.Values.OrderBy(t => t, TupleComparer.Instance).ToList();
            Dictionary<string, int> rowIndex = Rows.Select((t, i) => new { t, i }).ToDictionary(x => IdOf(x.t), x => x.i);
            Dictionary<string, int> colIndex = Columns.Select((t, i) => new { t, i }).ToDictionary(x => IdOf(x.t), x => x.i);
            _values = new decimal?[Rows.Count + 1, Columns.Count + 1, Measures.Count];
            int n = 0;
            foreach (DataRow dr in data)
            {
                int r = rowIndex[rowIds[n]], c = colIndex[colIds[n]];
                n++;
                for (int m = 0; m < Measures.Count; m++)
                {
                    object v = dr[Measures[m].SourceField];
                    if (v == null || v is DBNull) continue;
                    decimal d = Convert.ToDecimal(v, CultureInfo.InvariantCulture);
                    AddTo(r, c, m, d);
                    AddTo(Rows.Count, c, m, d);
                    AddTo(r, Columns.Count, m, d);
                    AddTo(Rows.Count, Columns.Count, m, d);
                }
            }
        }

        void AddTo(int r, int c, int m, decimal d)
        {
            _values[r, c, m] = (_values[r, c, m] ?? 0m) + d;
        }

        static string Add(Dictionary<string, TMember[]> tuples, TMember[] tuple)
        {
            string id = IdOf(tuple);
            if (!tuples.ContainsKey(id)) tuples.Add(id, tuple);
            return id;
        }

        static string IdOf(TMember[] tuple)
        {
            return string.Join("\u001f", tuple.Select(x => x.Key == null ? "\u0000" : Convert.ToString(x.Key, CultureInfo.InvariantCulture)));
        }

        static TMember MemberOf(TCubeHierarchy level, DataRow dr)
        {
            object v = dr[level.DisplayField];
            if (v == null || v is DBNull)
                return new TMember { Key = null, Text = level.UnknownMemberName ?? "Unknown" };
            if (level.BIMembersType == TBIMembersType.None)
                return new TMember { Key = v, Text = Convert.ToString(v) };
            DateTime d = Convert.ToDateTime(v, CultureInfo.InvariantCulture);
            DateTimeFormatInfo f = CultureInfo.CurrentCulture.DateTimeFormat;
            switch (level.BIMembersType)
            {
                case TBIMembersType.Year: return new TMember { Key = d.Year, Text = d.Year.ToString() };
                case TBIMembersType.Quarter: int q = (d.Month - 1) / 3 + 1; return new TMember { Key = q, Text = "Q" + q };
                case TBIMembersType.Month: return new TMember { Key = d.Month, Text = f.GetMonthName(d.Month) };
                case TBIMembersType.Week: int w = f.Calendar.GetWeekOfYear(d, f.CalendarWeekRule, f.FirstDayOfWeek); return new TMember { Key = w, Text = w.ToString() };
                case TBIMembersType.Day: return new TMember { Key = d.Day, Text = d.Day.ToString() };
                case TBIMembersType.Hour: return new TMember { Key = d.Hour, Text = d.Hour.ToString("00") };
                default: return new TMember { Key = d.Minute, Text = d.Minute.ToString("00") };
            }
        }

        sealed class TupleComparer : IComparer<TMember[]>
        {
            public static readonly TupleComparer Instance = new TupleComparer();

            public int Compare(TMember[] a, TMember[] b)
            {
                for (int i = 0; i < a.Length; i++)
                {
                    int c = CompareMember(a[i], b[i]);
                    if (c != 0) return c;
                }
                return 0;
            }

            static int CompareMember(TMember a, TMember b)
            {
                if (a.Key == null || b.Key == null) return (a.Key == null ? 1 : 0) - (b.Key == null ? 1 : 0);
                if (a.Key.GetType() == b.Key.GetType() && a.Key is IComparable) return ((IComparable)a.Key).CompareTo(b.Key);
                return string.CompareOrdinal(a.Text, b.Text);
            }
        }
    }
}
