// Stand-in for the Crystal Reports Windows Forms viewer (CrystalDecisions.Windows.Forms.CrystalReportViewer): shows the
// pages of the report given as ReportSource (a ReportDocument, or a cached report that creates one), one under the
// other, in a scrolling control.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using CrystalDecisions.CrystalReports.Engine;
using CrystalDecisions.ReportSource;

namespace CrystalDecisions.Windows.Forms
{
    public class CrystalReportViewer : UserControl
    {
        private const int Gap = 10;
        private readonly PagesView _view = new PagesView();
        private object _source;

        public CrystalReportViewer()
        {
            AutoScroll = true;
            BackColor = SystemColors.AppWorkspace;
            _view.Location = new Point(0, 0);
            Controls.Add(_view);
            ShowRefreshButton = true;
        }

        public int ActiveViewIndex { get; set; }
        public string SelectionFormula { get; set; }
        public string ViewTimeSelectionFormula { get; set; }
        public bool ShowRefreshButton { get; set; }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public object ReportSource
        {
            get { return _source; }
            set
            {
                _source = value;
                ShowPages();
            }
        }

        public void RefreshReport()
        {
            ReportDocument report = Report();
            if (report != null) report.Refresh();
            ShowPages();
        }

        private ReportDocument Report()
        {
            var cached = _source as ICachedReport;
            if (cached != null) _source = cached.CreateReport();
            return _source as ReportDocument;
        }

        private void ShowPages()
        {
            ReportDocument report = Report();
            _view.Pages = null;
            _view.Message = null;
            if (report != null)
            {
                try
                {
                    _view.Pages = report.Pages();
                    _view.PageSize = new Size(report.PageWidth / 15, report.PageHeight / 15);
                }
                catch (Exception ex)
                {
                    _view.Message = ex.Message;
                }
            }
            int count = _view.Pages == null ? 0 : _view.Pages.Count;
            _view.Size = new Size(_view.PageSize.Width + 2 * Gap, Math.Max(1, count) * (_view.PageSize.Height + Gap) + Gap);
            _view.Invalidate();
        }

        private class PagesView : Control
        {
            public List<Page> Pages;
            public string Message;
            public Size PageSize = new Size(794, 1123);

            public PagesView()
            {
                DoubleBuffered = true;
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);
                if (Message != null)
                {
                    e.Graphics.DrawString(Message, Font, Brushes.Black, Gap, Gap);
                    return;
                }
                if (Pages == null) return;
                for (int p = 0; p < Pages.Count; p++)
                {
                    int top = Gap + p * (PageSize.Height + Gap);
                    e.Graphics.FillRectangle(Brushes.White, Gap, top, PageSize.Width, PageSize.Height);
                    e.Graphics.DrawRectangle(Pens.Black, Gap, top, PageSize.Width, PageSize.Height);
                    var state = e.Graphics.Save();
                    e.Graphics.TranslateTransform(Gap, top);
                    Pages[p].Draw(e.Graphics);
                    e.Graphics.Restore(state);
                }
            }
        }
    }
}
