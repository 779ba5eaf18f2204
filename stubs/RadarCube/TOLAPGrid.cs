// Stands in for TOLAPGrid of the RadarSoft RadarCube WinForms controls: the pivot grid, drawn as a read-only
// DataGridView. One text column per row level, then for each member tuple of the column levels one column per
// measure shown, then the total columns; one row per member tuple of the row levels, then the total row. Cells hold
// the sums (decimal) formatted with the measure's DefaultFormat.
using System.Linq;
using System.Windows.Forms;
using RadarSoft.WinForms;
using RadarSoft.WinForms.Desktop;

namespace RadarSoft.WinForms.GridChart
{
    public class TOLAPGrid : TOLAPControlGeneral
    {
        readonly DataGridView _view;

        public TOLAPGrid() : this(new DataGridView()) { }

        TOLAPGrid(DataGridView view) : base(view)
        {
            _view = view;
            _view.ReadOnly = true;
            _view.AllowUserToAddRows = false;
            _view.AllowUserToDeleteRows = false;
            _view.RowHeadersVisible = false;
        }

        protected override void ShowPivot(TPivot p)
        {
            _view.Rows.Clear();
            _view.Columns.Clear();
            if (p == null || p.Measures.Count == 0 && p.RowLevels.Count == 0)
                return;
            bool byColumns = p.ColumnLevels.Count > 0;
            bool manyMeasures = p.Measures.Count > 1;
            foreach (TCubeHierarchy level in p.RowLevels)
                _view.Columns.Add(new DataGridViewTextBoxColumn { HeaderText = level.DisplayName, SortMode = DataGridViewColumnSortMode.NotSortable });
            if (byColumns)
            {
                foreach (TMember[] c in p.Columns)
                    for (int m = 0; m < p.Measures.Count; m++)
                        AddValueColumn(string.Join(" / ", c.Select(x => x.Text)) + (manyMeasures ? " - " + p.Measures[m].DisplayName : ""), p.Measures[m]);
            }
            for (int m = 0; m < p.Measures.Count; m++)
                AddValueColumn(byColumns ? TotalCaption(p.ColumnLevels[0]) + (manyMeasures ? " - " + p.Measures[m].DisplayName : "") : p.Measures[m].DisplayName, p.Measures[m]);

            int rowCount = p.RowLevels.Count > 0 ? p.Rows.Count : 0;
            for (int r = 0; r <= rowCount; r++)
            {
                bool total = r == rowCount;
                var cells = new object[_view.Columns.Count];
                int i = 0;
                for (int l = 0; l < p.RowLevels.Count; l++)
                    cells[i++] = total ? (l == 0 ? TotalCaption(p.RowLevels[0]) : "") : p.Rows[r][l].Text;
                int ri = total ? -1 : r;
                if (byColumns)
                    for (int c = 0; c < p.Columns.Count; c++)
                        for (int m = 0; m < p.Measures.Count; m++)
                            cells[i++] = p.Value(ri, c, m);
                for (int m = 0; m < p.Measures.Count; m++)
                    cells[i++] = p.Value(ri, -1, m);
                _view.Rows.Add(cells);
            }
        }

        void AddValueColumn(string header, TCubeMeasure measure)
        {
            var column = new DataGridViewTextBoxColumn { HeaderText = header, SortMode = DataGridViewColumnSortMode.NotSortable };
            column.DefaultCellStyle.Format = FormatOf(measure);
            column.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
            _view.Columns.Add(column);
        }

        static string TotalCaption(TCubeHierarchy level)
        {
            return level.TotalCaption ?? "Total";
        }
    }
}
