using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using Due.CF.Components;
using Resco.Controls.SmartGrid;
using Xunit;

namespace DueCFComponents.Tests
{
    public class MobileGridTests
    {
        // A grid a test can tap, as a finger (or the mouse) does.
        private class TapGrid : Due_MobileGrid
        {
            public void Tap(int x, int y)
            {
                OnMouseDown(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
                OnMouseUp(new MouseEventArgs(MouseButtons.Left, 1, x, y, 0));
            }
        }

        private static TapGrid NewGrid(int columns, int rows, int rowHeight)
        {
            var grid = new TapGrid { Size = new System.Drawing.Size(240, 200), ColumnHeadersVisible = false, ScrollWidth = 13, RowHeight = rowHeight };
            for (int c = 0; c < columns; c++) grid.Columns.Add(new Column { Width = 80 });
            for (int r = 0; r < rows; r++)
            {
                var row = new Row();
                row.StringData = Enumerable.Range(0, columns).Select(c => "r" + r + "c" + c).ToArray();
                grid.Rows.Add(row);
            }
            return grid;
        }

        [Fact]
        public void FittingAllColumnsLeavesRoomForTheScrollBarOnlyWhenRowsOverflow()
        {
            var overflowing = NewGrid(4, 20, 40);
            overflowing.TryAdaptFittingAllColumns();
            Assert.All(overflowing.Columns, c => Assert.Equal(56, c.Width)); // 240/4 - 13/4 = 56.75

            var fitting = NewGrid(7, 2, 40);
            fitting.TryAdaptFittingAllColumns();
            Assert.All(fitting.Columns, c => Assert.Equal(34, c.Width)); // 240/7 = 34.28
        }

        [Fact]
        public void FittingLastColumnFollowsTheFirst()
        {
            var single = NewGrid(1, 20, 40);
            single.TryAdaptFittingLastColumn();
            Assert.Equal(240 - 13 - 1, single.Columns[0].Width);

            var overflowing = NewGrid(3, 20, 40);
            overflowing.Columns[2].Width = 100;
            overflowing.TryAdaptFittingLastColumn();
            Assert.Equal(80 - 13, overflowing.Columns[2].Width);

            var fitting = NewGrid(3, 2, 40);
            fitting.Columns[2].Width = 30;
            fitting.TryAdaptFittingLastColumn();
            Assert.Equal(80, fitting.Columns[2].Width);
            Assert.Equal(80, fitting.Columns[1].Width);
        }

        [Fact]
        public void EmptyGridIsLeftAlone()
        {
            var grid = NewGrid(3, 0, 40);
            grid.TryAdaptFittingAllColumns();
            grid.TryAdaptFittingLastColumn();
            Assert.All(grid.Columns, c => Assert.Equal(80, c.Width));
        }

        [Fact]
        public void FilledGridScrollsToARowAndATapPicksTheCellShown()
        {
            var grid = NewGrid(3, 20, 40);
            var clicked = new List<string>();
            int selectionChanges = 0;
            grid.CellClick += (s, e) => clicked.Add(e.Cell.Text);
            grid.SelectionChanged += (s, e) => selectionChanges++;

            grid.Tap(100, 45);
            Assert.Equal("r1c1", clicked.Last());

            grid.ActivateCell(19, 0);
            Assert.Equal(19, grid.SelectedCell.RowIndex);
            Assert.Equal(200 - 40, grid.Rows.Count == 20 ? grid.Cells(19, 0).Y : -1);

            // Scrolled to the end, the top of the grid now shows row 15 (800 - 200 = 600 pixels down).
            grid.Tap(170, 5);
            Assert.Equal("r15c2", clicked.Last());
            Assert.Equal(15, grid.SelectedCell.RowIndex);
            Assert.Equal(2, grid.SelectedCell.ColumnIndex);
            Assert.Equal(3, selectionChanges);
        }
    }
}
