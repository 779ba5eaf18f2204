// Stand-in for the Crystal Reports engine (CrystalDecisions.CrystalReports.Engine) as 025_showReport90 calls it.
// A report file here is plain XML of its own (twips throughout; page defaults A4 with 10 mm margins):
//   <report width="11906" height="16838" left="567" top="567" right="567" bottom="567">
//     <table name="Clienti" />                         a database table the report reads
//     <formula name="Note">'riga 1' + chr(10) + 'riga 2'</formula>   a formula field: quoted texts, chr(n), +
//     <section name="Section1" kind="ReportHeader|PageHeader|Details|ReportFooter|PageFooter" height="300" table="Clienti">
//       <text name="Titolo" left="0" top="0" size="14">Elenco clienti</text>
//       <field name="Nome1" left="0" top="0" source="Clienti.Nome" />      a column of the current record
//       <formulafield name="Note1" left="0" top="300" formula="Note" />   the value of a formula field
//       <subreport name="Righe" left="0" top="0"> tables, formulas and sections of a report </subreport>
//     </section>
//   </report>
// Details sections repeat for each record of their table (the first table when none is named). The tables are
// read from the database their logon information names (ServerName: the Access file) through OleDb.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.OleDb;
using System.Drawing;
using System.Drawing.Printing;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml.Linq;
using CrystalDecisions.Shared;

namespace CrystalDecisions.CrystalReports.Engine
{
    public class ReportDocument : Component
    {
        internal readonly List<Section> SectionList = new List<Section>();
        internal int PageWidth = 11906, PageHeight = 16838;
        private readonly Database _database = new Database();
        private readonly DataDefinition _dataDefinition = new DataDefinition();
        private readonly Subreports _subreports = new Subreports();
        private readonly PrintOptions _printOptions = new PrintOptions();
        private readonly ExportOptions _exportOptions = new ExportOptions();
        private Dictionary<string, DataTable> _data;
        private bool _loaded;

        public ReportDocument()
        {
            _printOptions.ApplyPageMargins(new PageMargins(567, 567, 567, 567));
        }

        public virtual void Load(string filename)
        {
            XDocument xml;
            try { xml = XDocument.Load(filename); }
            catch (Exception ex) { throw new LoadSaveReportException("Load report failed: " + filename, ex); }
            Read(xml.Root);
        }

        internal void Read(XElement root)
        {
            SectionList.Clear();
            _database.Tables.List.Clear();
            _dataDefinition.FormulaFields.List.Clear();
            _subreports.List.Clear();
            PageWidth = Int(root, "width", 11906);
            PageHeight = Int(root, "height", 16838);
            _printOptions.ApplyPageMargins(new PageMargins(Int(root, "left", 567), Int(root, "top", 567), Int(root, "right", 567), Int(root, "bottom", 567)));
            foreach (XElement t in root.Elements("table"))
                _database.Tables.List.Add(new Table((string)t.Attribute("name")));
            foreach (XElement f in root.Elements("formula"))
                _dataDefinition.FormulaFields.List.Add(new FormulaFieldDefinition((string)f.Attribute("name"), f.Value));
            foreach (XElement s in root.Elements("section"))
            {
                var section = new Section((string)s.Attribute("name"), (string)s.Attribute("kind") ?? "Details", Int(s, "height", 0), (string)s.Attribute("table"));
                foreach (XElement o in s.Elements())
                {
                    ReportObject obj;
                    switch (o.Name.LocalName)
                    {
                        case "text": obj = new TextObject { Text = o.Value }; break;
                        case "field": obj = new FieldObject { Source = (string)o.Attribute("source") }; break;
                        case "formulafield": obj = new FormulaFieldObject { Formula = (string)o.Attribute("formula") }; break;
                        case "subreport":
                            var sub = new ReportDocument();
                            sub.Read(o);
                            sub._loaded = true;
                            _subreports.List.Add(sub);
                            obj = new SubreportObject { Report = sub };
                            break;
                        default: continue;
                    }
                    obj.Name = (string)o.Attribute("name");
                    obj.Left = Int(o, "left", 0);
                    obj.Top = Int(o, "top", 0);
                    obj.FontSize = Int(o, "size", 10);
                    section.Objects.List.Add(obj);
                }
                SectionList.Add(section);
            }
            _data = null;
            _loaded = true;
        }

        private static int Int(XElement e, string name, int otherwise)
        {
            var a = e.Attribute(name);
            return a == null ? otherwise : int.Parse(a.Value, CultureInfo.InvariantCulture);
        }

        // a typed report loads its embedded definition when first used
        protected virtual void EnsureLoaded()
        {
        }

        private ReportDocument Loaded()
        {
            if (!_loaded) EnsureLoaded();
            return this;
        }

        internal bool IsLoaded { get { return _loaded; } }

        public Database Database { get { return Loaded()._database; } }
        public ReportDefinition ReportDefinition { get { return new ReportDefinition(Loaded().SectionList); } }
        public DataDefinition DataDefinition { get { return Loaded()._dataDefinition; } }
        public Subreports Subreports { get { return Loaded()._subreports; } }
        public PrintOptions PrintOptions { get { return _printOptions; } }
        public ExportOptions ExportOptions { get { return _exportOptions; } }
        public FormatEngine FormatEngine { get { return new FormatEngine(this); } }

        // the data is read again at the next formatting
        public virtual void Refresh()
        {
            _data = null;
            foreach (ReportDocument sub in _subreports) sub.Refresh();
        }

        public virtual void Export()
        {
            var disk = _exportOptions.DestinationOptions as DiskFileDestinationOptions;
            if (_exportOptions.ExportDestinationType != ExportDestinationType.DiskFile || disk == null || string.IsNullOrEmpty(disk.DiskFileName))
                throw new ExportException("Export failed: no disk file given.");
            if (_exportOptions.ExportFormatType != ExportFormatType.PortableDocFormat)
                throw new ExportException("Export failed: format " + _exportOptions.ExportFormatType + " is not available.");
            PdfWriter.Write(disk.DiskFileName, Pages(), PageWidth, PageHeight);
        }

        // startPageN and endPageN 0: all pages
        public virtual void PrintToPrinter(int nCopies, bool collated, int startPageN, int endPageN)
        {
            List<Page> pages = Pages();
            using (var document = new PrintDocument())
            {
                // Mono's printing fails on a printer name the print system does not know
                try
                {
                    if (!string.IsNullOrEmpty(_printOptions.PrinterName))
                        document.PrinterSettings.PrinterName = _printOptions.PrinterName;
                }
                catch (NullReferenceException) { }
                if (!document.PrinterSettings.IsValid || document.PrinterSettings.PrinterName != (_printOptions.PrinterName ?? document.PrinterSettings.PrinterName))
                    throw new PrintException("Invalid printer specified: " + _printOptions.PrinterName);
                document.PrinterSettings.Copies = (short)Math.Max(1, nCopies);
                document.PrinterSettings.Collate = collated;
                // Mono lists no paper sources (null) for a CUPS queue without a PPD: it prints from its default tray
                if (document.PrinterSettings.PaperSources != null)
                    foreach (System.Drawing.Printing.PaperSource source in document.PrinterSettings.PaperSources)
                        if (source.RawKind == (int)_printOptions.PaperSource)
                            document.DefaultPageSettings.PaperSource = source;
                int first = startPageN > 0 ? startPageN : 1;
                int last = endPageN > 0 ? Math.Min(endPageN, pages.Count) : pages.Count;
                if (startPageN > 0 || endPageN > 0)
                {
                    document.PrinterSettings.PrintRange = PrintRange.SomePages;
                    document.PrinterSettings.FromPage = first;
                    document.PrinterSettings.ToPage = last;
                }
                int current = first;
                document.PrintPage += (s, e) =>
                {
                    pages[current - 1].Draw(e.Graphics);
                    current++;
                    e.HasMorePages = current <= last;
                };
                document.Print();
            }
        }

        // ---- formatting ----

        internal DataTable Data(string table)
        {
            if (_data == null) _data = new Dictionary<string, DataTable>(StringComparer.OrdinalIgnoreCase);
            DataTable data;
            if (_data.TryGetValue(table, out data)) return data;
            Table t = _database.Tables.List.FirstOrDefault(x => string.Equals(x.Name, table, StringComparison.OrdinalIgnoreCase));
            if (t == null) throw new DataSourceException("The table " + table + " is not in the report.");
            if (string.IsNullOrEmpty(t.Connection.ServerName)) throw new LogOnException("Logon failed for table " + table + ".");
            data = new DataTable(table);
            using (var conn = new OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + t.Connection.ServerName))
            {
                conn.Open();
                using (OleDbCommand command = conn.CreateCommand())
                {
                    command.CommandText = "SELECT * FROM [" + table.Replace("]", "]]") + "]";
                    using (IDataReader reader = command.ExecuteReader())
                        data.Load(reader);
                }
            }
            _data[table] = data;
            return data;
        }

        internal string FormulaValue(string name)
        {
            FormulaFieldDefinition f = _dataDefinition.FormulaFields.List.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
            return f == null ? "" : Formula.Evaluate(f.Text);
        }

        // the lines a band of this report prints, from its top, and its height
        internal int Band(Section section, DataRow row, List<Item> items, int top, int left)
        {
            int height = section.Height;
            foreach (ReportObject obj in section.Objects)
            {
                if (obj.ObjectFormat.EnableSuppress) continue;
                int bottom;
                var sub = obj as SubreportObject;
                if (sub != null)
                    bottom = obj.Top + sub.Report.Block(items, top + obj.Top, left + obj.Left);
                else
                    bottom = obj.Top + Item.Lines(items, obj.Value(this, row), left + obj.Left, top + obj.Top, obj.FontSize);
                height = Math.Max(height, bottom);
            }
            return height;
        }

        private IEnumerable<DataRow> Rows(Section section)
        {
            string table = section.Table ?? (_database.Tables.List.Count > 0 ? _database.Tables.List[0].Name : null);
            if (table == null) return new DataRow[] { null };
            return Data(table).Rows.Cast<DataRow>();
        }

        // a subreport: its report header, details and report footer stacked
        private int Block(List<Item> items, int top, int left)
        {
            int y = 0;
            foreach (Section s in SectionList.Where(x => x.Kind == "ReportHeader")) y += Band(s, null, items, top + y, left);
            foreach (Section s in SectionList.Where(x => x.Kind == "Details"))
                foreach (DataRow row in Rows(s)) y += Band(s, row, items, top + y, left);
            foreach (Section s in SectionList.Where(x => x.Kind == "ReportFooter")) y += Band(s, null, items, top + y, left);
            return y;
        }

        internal List<Page> Pages()
        {
            Loaded();
            PageMargins m = _printOptions.PageMargins;
            var pages = new List<Page>();
            Page page = null;
            int y = 0;
            Func<string, IEnumerable<Section>> kind = k => SectionList.Where(s => s.Kind == k);
            int footer = kind("PageFooter").Sum(s => Band(s, null, new List<Item>(), 0, 0));
            int limit = PageHeight - m.bottomMargin - footer;

            Action close = () =>
            {
                int fy = PageHeight - m.bottomMargin - footer;
                foreach (Section s in kind("PageFooter")) fy += Band(s, null, page.Items, fy, m.leftMargin);
            };
            Action open = () =>
            {
                page = new Page();
                pages.Add(page);
                y = m.topMargin;
                if (pages.Count == 1)
                    foreach (Section s in kind("ReportHeader")) y += Band(s, null, page.Items, y, m.leftMargin);
                foreach (Section s in kind("PageHeader")) y += Band(s, null, page.Items, y, m.leftMargin);
            };
            Action<Section, DataRow> place = (s, row) =>
            {
                var band = new List<Item>();
                int h = Band(s, row, band, 0, m.leftMargin);
                if (y + h > limit && page.Items.Count > 0)
                {
                    close();
                    open();
                }
                foreach (Item i in band) { i.Y += y; page.Items.Add(i); }
                y += h;
            };

            open();
            foreach (Section s in kind("Details"))
                foreach (DataRow row in Rows(s)) place(s, row);
            foreach (Section s in kind("ReportFooter")) place(s, null);
            close();
            return pages;
        }
    }

    public class ReportClass : ReportDocument
    {
        public virtual string ResourceName { get; set; }
        public virtual bool NewGenerator { get; set; }
        public virtual string FullResourceName { get; set; }

        protected override void EnsureLoaded()
        {
            using (Stream stream = GetType().Assembly.GetManifestResourceStream(FullResourceName))
            {
                if (stream == null) throw new LoadSaveReportException("Load report failed: no resource " + FullResourceName);
                Read(XDocument.Load(stream).Root);
            }
        }
    }

    public class EngineException : Exception
    {
        public EngineException(string message, Exception inner = null) : base(message, inner) { }
    }

    public class LoadSaveReportException : EngineException
    {
        public LoadSaveReportException(string message, Exception inner = null) : base(message, inner) { }
    }

    public class LogOnException : EngineException
    {
        public LogOnException(string message) : base(message) { }
    }

    public class DataSourceException : EngineException
    {
        public DataSourceException(string message) : base(message) { }
    }

    public class ExportException : EngineException
    {
        public ExportException(string message) : base(message) { }
    }

    public class PrintException : EngineException
    {
        public PrintException(string message) : base(message) { }
    }

    public class InvalidArgumentException : EngineException
    {
        public InvalidArgumentException(string message) : base(message) { }
    }

    public class Database
    {
        private readonly Tables _tables = new Tables();
        public Tables Tables { get { return _tables; } }
    }

    public class Tables : IEnumerable
    {
        internal readonly List<Table> List = new List<Table>();
        public int Count { get { return List.Count; } }
        public Table this[int index] { get { return List[index]; } }
        public Table this[string name]
        {
            get
            {
                Table t = List.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
                if (t == null) throw new InvalidArgumentException("Invalid table name: " + name);
                return t;
            }
        }
        public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
    }

    public class Table
    {
        internal ConnectionInfo Connection = new ConnectionInfo();

        internal Table(string name) { Name = name; }

        public string Name { get; private set; }

        // a copy of the table's logon information
        public TableLogOnInfo LogOnInfo
        {
            get
            {
                return new TableLogOnInfo
                {
                    TableName = Name,
                    ConnectionInfo = new ConnectionInfo
                    {
                        ServerName = Connection.ServerName, DatabaseName = Connection.DatabaseName,
                        UserID = Connection.UserID, Password = Connection.Password
                    }
                };
            }
        }

        public void ApplyLogOnInfo(TableLogOnInfo logonInfo)
        {
            ConnectionInfo c = logonInfo.ConnectionInfo;
            Connection = new ConnectionInfo { ServerName = c.ServerName, DatabaseName = c.DatabaseName, UserID = c.UserID, Password = c.Password };
        }
    }

    public class Subreports : IEnumerable
    {
        internal readonly List<ReportDocument> List = new List<ReportDocument>();
        public int Count { get { return List.Count; } }
        public ReportDocument this[int index] { get { return List[index]; } }
        public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
    }

    public class ReportDefinition
    {
        private readonly List<Section> _sections;

        internal ReportDefinition(List<Section> sections) { _sections = sections; }

        public Sections Sections { get { return new Sections(_sections); } }

        public ReportObjects ReportObjects
        {
            get
            {
                var all = new ReportObjects();
                foreach (Section s in _sections) all.List.AddRange(s.Objects.List);
                return all;
            }
        }
    }

    public class Sections : IEnumerable
    {
        private readonly List<Section> _list;
        internal Sections(List<Section> list) { _list = list; }
        public int Count { get { return _list.Count; } }
        public Section this[int index] { get { return _list[index]; } }
        public Section this[string name]
        {
            get
            {
                Section s = _list.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
                if (s == null) throw new InvalidArgumentException("Invalid section name: " + name);
                return s;
            }
        }
        public IEnumerator GetEnumerator() { return _list.GetEnumerator(); }
    }

    public class Section
    {
        internal readonly string Kind;
        internal readonly string Table;
        private readonly ReportObjects _objects = new ReportObjects();

        internal Section(string name, string kind, int height, string table)
        {
            Name = name;
            Kind = kind;
            Height = height;
            Table = table;
        }

        public string Name { get; private set; }
        public int Height { get; set; }
        public ReportObjects ReportObjects { get { return _objects; } }
        internal ReportObjects Objects { get { return _objects; } }
    }

    public class ReportObjects : IEnumerable
    {
        internal readonly List<ReportObject> List = new List<ReportObject>();
        public int Count { get { return List.Count; } }
        public ReportObject this[int index] { get { return List[index]; } }
        public ReportObject this[string name]
        {
            get
            {
                ReportObject o = List.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
                if (o == null) throw new InvalidArgumentException("Invalid object name: " + name);
                return o;
            }
        }
        public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
    }

    public class ObjectFormat
    {
        public bool EnableSuppress { get; set; }
    }

    public abstract class ReportObject
    {
        private readonly ObjectFormat _format = new ObjectFormat();
        public string Name { get; internal set; }
        public int Left { get; set; }
        public int Top { get; set; }
        internal int FontSize = 10;
        public ObjectFormat ObjectFormat { get { return _format; } }
        internal abstract string Value(ReportDocument report, DataRow row);
    }

    public class TextObject : ReportObject
    {
        public string Text { get; set; }
        internal override string Value(ReportDocument report, DataRow row) { return Text; }
    }

    public class FieldObject : ReportObject
    {
        internal string Source;

        internal override string Value(ReportDocument report, DataRow row)
        {
            int dot = Source.IndexOf('.');
            string table = Source.Substring(0, dot), column = Source.Substring(dot + 1);
            // outside its table's details a field shows the first record
            if (row == null || !string.Equals(row.Table.TableName, table, StringComparison.OrdinalIgnoreCase))
            {
                DataTable data = report.Data(table);
                row = data.Rows.Count > 0 ? data.Rows[0] : null;
            }
            return row == null ? "" : Convert.ToString(row[column], CultureInfo.CurrentCulture);
        }
    }

    public class FormulaFieldObject : ReportObject
    {
        internal string Formula;
        internal override string Value(ReportDocument report, DataRow row) { return report.FormulaValue(Formula); }
    }

    public class SubreportObject : ReportObject
    {
        internal ReportDocument Report;
        internal override string Value(ReportDocument report, DataRow row) { return ""; }
    }

    public class DataDefinition
    {
        private readonly FormulaFieldDefinitions _formulas = new FormulaFieldDefinitions();
        public FormulaFieldDefinitions FormulaFields { get { return _formulas; } }
    }

    public class FormulaFieldDefinitions : IEnumerable
    {
        internal readonly List<FormulaFieldDefinition> List = new List<FormulaFieldDefinition>();
        public int Count { get { return List.Count; } }
        public FormulaFieldDefinition this[int index] { get { return List[index]; } }
        public FormulaFieldDefinition this[string name]
        {
            get
            {
                FormulaFieldDefinition f = List.FirstOrDefault(x => string.Equals(x.Name, name, StringComparison.OrdinalIgnoreCase));
                if (f == null) throw new InvalidArgumentException("Invalid field name: " + name);
                return f;
            }
        }
        public IEnumerator GetEnumerator() { return List.GetEnumerator(); }
    }

    public class FormulaFieldDefinition
    {
        internal FormulaFieldDefinition(string name, string text)
        {
            Name = name;
            Text = text;
        }

        public string Name { get; private set; }
        public string Text { get; set; }
    }

    public class PrintOptions
    {
        private PageMargins _margins;
        public string PrinterName { get; set; }
        public CrystalDecisions.Shared.PaperSource PaperSource { get; set; }
        public PageMargins PageMargins { get { return _margins; } }
        public void ApplyPageMargins(PageMargins margins) { _margins = margins; }
    }

    public class FormatEngine
    {
        private readonly ReportDocument _report;
        internal FormatEngine(ReportDocument report) { _report = report; }
        public int GetLastPageNumber(ReportPageRequestContext reqContext) { return _report.Pages().Count; }
    }

    // formula text: quoted strings ('' for a quote), chr(n), joined by +
    internal static class Formula
    {
        public static string Evaluate(string text)
        {
            var result = new StringBuilder();
            int i = 0;
            while (i < text.Length)
            {
                char c = text[i];
                if (char.IsWhiteSpace(c) || c == '+') { i++; continue; }
                if (c == '\'' || c == '"')
                {
                    i++;
                    while (i < text.Length)
                    {
                        if (text[i] == c)
                        {
                            if (i + 1 < text.Length && text[i + 1] == c) { result.Append(c); i += 2; continue; }
                            i++;
                            break;
                        }
                        result.Append(text[i++]);
                    }
                    continue;
                }
                if (string.Compare(text, i, "chr(", 0, 4, StringComparison.OrdinalIgnoreCase) == 0)
                {
                    int close = text.IndexOf(')', i);
                    result.Append((char)int.Parse(text.Substring(i + 4, close - i - 4).Trim(), CultureInfo.InvariantCulture));
                    i = close + 1;
                    continue;
                }
                throw new EngineException("Formula error at: " + text.Substring(i));
            }
            return result.ToString();
        }
    }

    // a line of text on a page, in twips from the page's top left corner
    internal class Item
    {
        public int X, Y, Size;
        public string Text;

        public static int LineHeight(int size) { return size * 24; }

        // the lines of a value, from top; their height
        public static int Lines(List<Item> items, string value, int x, int top, int size)
        {
            string[] lines = (value ?? "").Replace("\r\n", "\n").Split('\n');
            for (int i = 0; i < lines.Length; i++)
                items.Add(new Item { X = x, Y = top + i * LineHeight(size), Size = size, Text = lines[i] });
            return lines.Length * LineHeight(size);
        }
    }

    internal class Page
    {
        public readonly List<Item> Items = new List<Item>();

        // in points (a twip is a twentieth)
        public void Draw(Graphics g)
        {
            GraphicsUnit unit = g.PageUnit;
            g.PageUnit = GraphicsUnit.Point;
            foreach (Item i in Items)
                using (var font = new Font(FontFamily.GenericSansSerif, i.Size, GraphicsUnit.Point))
                    g.DrawString(i.Text, font, Brushes.Black, i.X / 20f, i.Y / 20f);
            g.PageUnit = unit;
        }
    }

    // a PDF of the report's text: one page each, Helvetica
    internal static class PdfWriter
    {
        public static void Write(string path, List<Page> pages, int width, int height)
        {
            Encoding latin = Encoding.GetEncoding(1252);
            var objects = new List<byte[]>();
            int pagesId = 2, fontId = 3;
            var kids = new StringBuilder();
            var bodies = new List<string>();
            for (int p = 0; p < pages.Count; p++)
            {
                int pageId = 4 + p * 2, contentId = pageId + 1;
                kids.Append(pageId).Append(" 0 R ");
                var content = new StringBuilder();
                foreach (Item i in pages[p].Items)
                {
                    string text = i.Text.Replace("\\", "\\\\").Replace("(", "\\(").Replace(")", "\\)");
                    content.AppendFormat(CultureInfo.InvariantCulture, "BT /F1 {0} Tf {1:0.##} {2:0.##} Td ({3}) Tj ET\n",
                        i.Size, i.X / 20f, (height - i.Y) / 20f - i.Size, text);
                }
                bodies.Add(content.ToString());
            }
            var text1 = new List<string>
            {
                "<< /Type /Catalog /Pages 2 0 R >>",
                string.Format(CultureInfo.InvariantCulture, "<< /Type /Pages /Kids [{0}] /Count {1} >>", kids.ToString().Trim(), pages.Count),
                "<< /Type /Font /Subtype /Type1 /BaseFont /Helvetica /Encoding /WinAnsiEncoding >>"
            };
            for (int p = 0; p < pages.Count; p++)
            {
                int contentId = 5 + p * 2;
                text1.Add(string.Format(CultureInfo.InvariantCulture,
                    "<< /Type /Page /Parent {0} 0 R /MediaBox [0 0 {1:0.##} {2:0.##}] /Resources << /Font << /F1 {3} 0 R >> >> /Contents {4} 0 R >>",
                    pagesId, width / 20f, height / 20f, fontId, contentId));
                byte[] stream = latin.GetBytes(bodies[p]);
                text1.Add("<< /Length " + stream.Length + " >>\nstream\n" + bodies[p] + "endstream");
            }
            using (var output = new MemoryStream())
            {
                Action<string> put = s => { byte[] b = latin.GetBytes(s); output.Write(b, 0, b.Length); };
                put("%PDF-1.4\n");
                var offsets = new List<long>();
                for (int n = 0; n < text1.Count; n++)
                {
                    offsets.Add(output.Position);
                    put((n + 1) + " 0 obj\n" + text1[n] + "\nendobj\n");
                }
                long xref = output.Position;
                put("xref\n0 " + (text1.Count + 1) + "\n0000000000 65535 f \n");
                foreach (long o in offsets) put(o.ToString("0000000000", CultureInfo.InvariantCulture) + " 00000 n \n");
                put("trailer\n<< /Size " + (text1.Count + 1) + " /Root 1 0 R >>\nstartxref\n" + xref + "\n%%EOF\n");
                File.WriteAllBytes(path, output.ToArray());
            }
        }
    }
}
