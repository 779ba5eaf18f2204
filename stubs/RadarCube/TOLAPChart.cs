// Stands in for TOLAPChart of the RadarSoft RadarCube WinForms controls: one chart pane per measure shown, drawn
// with GDI+ as its setting layer's ChartView (bar, line, area, point, pie). The categories are the member tuples of
// the row levels (else of the column levels, else the grand total); each value is the measure's total there.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using RadarSoft.CommonChart;
using RadarSoft.WinForms;

namespace RadarSoft.WinForms.GridChart
{
    /// <summary>How one measure is drawn.</summary>
    public class TChartSettingLayer
    {
        public TChartView ChartView { get; set; }
    }

    public class TOLAPChart : TOLAPControlGeneral
    {
        readonly Panel _panel;
        readonly Dictionary<string, TChartSettingLayer> _layers = new Dictionary<string, TChartSettingLayer>();
        TPivot _pivot;

        public TOLAPChart() : this(new DoubleBufferedPanel()) { }

        TOLAPChart(Panel panel) : base(panel)
        {
            _panel = panel;
            _panel.BackColor = Color.White;
            _panel.Paint += Panel_Paint;
            _panel.Resize += (s, e) => _panel.Invalidate();
        }

        public TChartSettingLayer GetChartSettingLayer(TMeasure measure)
        {
            if (measure == null) return null;
            TChartSettingLayer layer;
            if (!_layers.TryGetValue(measure.UniqueName, out layer))
                _layers[measure.UniqueName] = layer = new TChartSettingLayer();
            return layer;
        }

        protected override void ShowPivot(TPivot pivot)
        {
            _pivot = pivot;
            _panel.Invalidate();
        }

        protected override void WriteState(XElement state)
        {
            state.Add(new XElement("ChartLayers", _layers.Select(l =>
                new XElement("Layer", new XAttribute("Measure", l.Key), new XAttribute("ChartView", l.Value.ChartView)))));
        }

        protected override void ReadState(XElement state)
        {
            XElement layers = state.Element("ChartLayers");
            if (layers == null) return;
            _layers.Clear();
            foreach (XElement l in layers.Elements("Layer"))
                _layers[(string)l.Attribute("Measure")] = new TChartSettingLayer { ChartView = (TChartView)Enum.Parse(typeof(TChartView), (string)l.Attribute("ChartView")) };
        }

        void Panel_Paint(object sender, PaintEventArgs e)
        {
            TPivot p = _pivot;
            if (p == null || p.Measures.Count == 0) return;
            List<string> categories;
            Func<int, int, decimal?> value;
            if (p.RowLevels.Count > 0)
            {
                categories = p.Rows.Select(t => string.Join(" / ", t.Select(x => x.Text))).ToList();
                value = (i, m) => p.Value(i, -1, m);
            }
            else if (p.ColumnLevels.Count > 0)
            {
                categories = p.Columns.Select(t => string.Join(" / ", t.Select(x => x.Text))).ToList();
                value = (i, m) => p.Value(-1, i, m);
            }
            else
            {
                categories = new List<string> { "Total" };
                value = (i, m) => p.Value(-1, -1, m);
            }
            Graphics g = e.Graphics;
            int paneHeight = _panel.ClientSize.Height / p.Measures.Count;
            for (int m = 0; m < p.Measures.Count; m++)
            {
                var pane = new Rectangle(0, m * paneHeight, _panel.ClientSize.Width, paneHeight);
                TChartSettingLayer layer;
                TChartView view = _layers.TryGetValue(p.Measures[m].UniqueName, out layer) ? layer.ChartView : TChartView.Bar;
                decimal[] values = categories.Select((c, i) => value(i, m) ?? 0m).ToArray();
                DrawPane(g, pane, p.Measures[m].DisplayName, view, categories, values);
            }
        }

        static void DrawPane(Graphics g, Rectangle pane, string title, TChartView view, List<string> categories, decimal[] values)
        {
            g.DrawString(title, SystemFonts.DefaultFont, Brushes.Black, pane.Left + 4, pane.Top + 2);
            var plot = Rectangle.FromLTRB(pane.Left + 10, pane.Top + 20, pane.Right - 10, pane.Bottom - 20);
            if (plot.Width <= 0 || plot.Height <= 0 || values.Length == 0) return;
            Brush[] brushes = { Brushes.SteelBlue, Brushes.IndianRed, Brushes.SeaGreen, Brushes.Goldenrod, Brushes.MediumPurple, Brushes.Gray };
            if (view == TChartView.Pie)
            {
                decimal sum = values.Where(v => v > 0).Sum();
                float start = 0;
                int side = Math.Min(plot.Width, plot.Height);
                var circle = new Rectangle(plot.Left, plot.Top, side, side);
                for (int i = 0; i < values.Length && sum > 0; i++)
                {
                    if (values[i] <= 0) continue;
                    float sweep = (float)(values[i] / sum * 360m);
                    g.FillPie(brushes[i % brushes.Length], circle, start, sweep);
                    g.DrawString(categories[i], SystemFonts.DefaultFont, brushes[i % brushes.Length], circle.Right + 8, circle.Top + i * 14);
                    start += sweep;
                }
                return;
            }
            decimal max = Math.Max(values.Max(), 0m), min = Math.Min(values.Min(), 0m);
            decimal range = max - min == 0 ? 1 : max - min;
            float step = (float)plot.Width / values.Length;
            Func<decimal, float> y = v => plot.Bottom - (float)((v - min) / range) * plot.Height;
            var points = values.Select((v, i) => new PointF(plot.Left + step * (i + 0.5f), y(v))).ToArray();
            g.DrawLine(Pens.Black, plot.Left, y(0), plot.Right, y(0));
            for (int i = 0; i < values.Length; i++)
                g.DrawString(categories[i], SystemFonts.DefaultFont, Brushes.Black, plot.Left + step * i, plot.Bottom + 2);
            switch (view)
            {
                case TChartView.Bar:
                    for (int i = 0; i < points.Length; i++)
                    {
                        float top = Math.Min(points[i].Y, y(0)), height = Math.Abs(points[i].Y - y(0));
                        g.FillRectangle(brushes[0], points[i].X - step * 0.35f, top, step * 0.7f, Math.Max(height, 1));
                    }
                    break;
                case TChartView.Line:
                    if (points.Length > 1) g.DrawLines(new Pen(Color.SteelBlue, 2), points);
                    break;
                case TChartView.Area:
                    var area = new List<PointF> { new PointF(points[0].X, y(0)) };
                    area.AddRange(points);
                    area.Add(new PointF(points[points.Length - 1].X, y(0)));
                    g.FillPolygon(brushes[0], area.ToArray());
                    break;
                default:
                    foreach (PointF pt in points) g.FillEllipse(brushes[0], pt.X - 3, pt.Y - 3, 6, 6);
                    break;
            }
        }

        sealed class DoubleBufferedPanel : Panel
        {
            public DoubleBufferedPanel() { DoubleBuffered = true; }
        }
    }
}
