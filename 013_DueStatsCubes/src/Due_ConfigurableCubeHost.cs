using System.Windows.Forms;
using RadarSoft.WinForms.Desktop;
using RadarSoft.WinForms.GridChart;

namespace Due.Stats.Cubes
{
    /// <summary>
    /// Holds the cube and its two viewers, the pivot grid and the chart, both bound to the cube: one is shown at a time.
    /// </summary>
    public class Due_ConfigurableCubeHost : UserControl
    {
        public Due_ConfigurableCubeHost()
        {
            Cube = new TOLAPCube();
            Grid = new TOLAPGrid { Dock = DockStyle.Fill, Cube = Cube };
            Chart = new TOLAPChart { Dock = DockStyle.Fill, Cube = Cube, Visible = false };
            Controls.Add(Grid);
            Controls.Add(Chart);
        }

        public TOLAPCube Cube { get; private set; }
        public TOLAPGrid Grid { get; private set; }
        public TOLAPChart Chart { get; private set; }

        public void UseGrid()
        {
            Chart.Visible = false;
            Grid.Visible = true;
        }

        public void UseChart()
        {
            Grid.Visible = false;
            Chart.Visible = true;
        }
    }
}
