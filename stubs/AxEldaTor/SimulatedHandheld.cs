// Stands in for a waiter's handheld behind the base station (part of the AxEldaTor.AxOman stand-in): what the
// driver's calls leave on its screen and RAM disk, kept where a test can read it.
namespace AxEldaTor
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;

    public class SimulatedHandheld
    {
        public const char CR = '\r';
        public const int LineHeight = 16;

        private readonly Dictionary<string, StringBuilder> _ramdisk = new Dictionary<string, StringBuilder>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<string, ScreenList> _lists = new Dictionary<string, ScreenList>(StringComparer.OrdinalIgnoreCase);
        private readonly Dictionary<int, ScreenWindow> _windows = new Dictionary<int, ScreenWindow>();
        private ScreenList _writingList;
        private string _writingFile;
        private TouchArea _startedArea;

        private readonly Dictionary<int, SimulatedHandheld> _macros = new Dictionary<int, SimulatedHandheld>();
        private SimulatedHandheld _owner;
        private int _macroNumber = -1;
        private bool _macroClears;

        public SimulatedHandheld(int serialNumber)
        {
            SerialNumber = serialNumber;
            Window = new ScreenWindow(0, 0, 160, 160);
            Texts = new List<ScreenText>();
            Icons = new List<ScreenIcon>();
            Polys = new List<ScreenPoly>();
            TouchAreas = new List<TouchArea>();
            MacrosRun = new List<int>();
        }

        public int SerialNumber { get; private set; }
        public bool PoweredOn { get; set; }
        public int LastInstructionType { get; set; }
        public int SysMode { get; set; }
        public int KeylinkMode { get; set; }
        public int FaxMode { get; set; }
        public bool TouchEnabled { get; set; }
        public bool PowerOffEnabled { get; set; }
        public bool GetStringMode { get; set; }
        public int KeyboardFlushes { get; set; }
        public string KeyboardData { get; set; }
        public string MenuCardPart1 { get; set; }
        public string MenuCardPart2 { get; set; }
        public List<int> MacrosRun { get; private set; }

        public ScreenWindow Window { get; private set; }
        public int CursorX { get; private set; }
        public int CursorY { get; private set; }
        public bool Inverse { get; set; }
        public int FontMode1 { get; private set; }
        public int FontMode2 { get; private set; }
        public int FontMode3 { get; private set; }

        public List<ScreenText> Texts { get; private set; }
        public List<ScreenIcon> Icons { get; private set; }
        public List<ScreenPoly> Polys { get; private set; }
        public List<TouchArea> TouchAreas { get; private set; }
        public string MessageWindow { get; set; }
        /// <summary>The message box on screen (MsgBox): it stays over what is drawn until the handheld closes it (MsgBoxClosed).</summary>
        public ScreenMessageBox MessageBox { get; set; }
        public EntryType EntryType { get; set; }

        /// <summary>The list on screen (ListfileShow), or null.</summary>
        public ScreenList ShownList { get; private set; }

        /// <summary>The input field the handheld waits on (getstring/editstring), or null.</summary>
        public InputField Input { get; private set; }

        public bool IsWaitingForInput
        {
            get { return Input != null; }
        }

        /// <summary>The screen's text, one line per row of text, top to bottom.</summary>
        public string ScreenText
        {
            get
            {
                return string.Join("\n", Texts.GroupBy(t => t.Y).OrderBy(g => g.Key)
                    .Select(g => string.Concat(g.OrderBy(t => t.X).Select(t => t.Text))));
            }
        }

        public ScreenList List(string name)
        {
            ScreenList list;
            return _lists.TryGetValue(name ?? string.Empty, out list) ? list : null;
        }

        public string File(string name)
        {
            StringBuilder content;
            return _ramdisk.TryGetValue(name ?? string.Empty, out content) ? content.ToString() : null;
        }

        public IEnumerable<string> FileNames
        {
            get { return _ramdisk.Keys; }
        }

        /// <summary>The touch area under a point of the screen (the last one drawn wins), or null.</summary>
        public TouchArea TouchAreaAt(int x, int y)
        {
            return TouchAreas.LastOrDefault(a => a.Contains(x, y));
        }

        public TouchArea TouchAreaWithCaption(string caption)
        {
            return TouchAreas.LastOrDefault(a => string.Equals(a.Caption, caption, StringComparison.OrdinalIgnoreCase));
        }

        internal void DefineWindow(int type, int x, int y, int width, int height)
        {
            _windows[type] = new ScreenWindow(x, y, width, height);
        }

        internal void SetWindow(int x, int y, int width, int height)
        {
            Window = new ScreenWindow(x, y, width, height);
            CursorX = x;
            CursorY = y;
        }

        /// <summary>The macro being written (opened with instruction type 44): the drawing calls go to it, not to the screen.</summary>
        public SimulatedHandheld MacroBeingRecorded { get; private set; }

        /// <summary>The macros the handheld keeps, by number: what each draws when run.</summary>
        public IDictionary<int, SimulatedHandheld> Macros
        {
            get { return _macros; }
        }

        internal void BeginMacro()
        {
            MacroBeingRecorded = new SimulatedHandheld(SerialNumber) { _owner = this };
        }

        internal void EndMacro()
        {
            SimulatedHandheld macro = MacroBeingRecorded;
            MacroBeingRecorded = null;
            if (macro != null && macro._macroNumber >= 0) _macros[macro._macroNumber] = macro;
        }

        // A macro run draws on the screen what was drawn while it was written.
        internal void RunMacro(int number)
        {
            MacrosRun.Add(number);
            SimulatedHandheld macro;
            if (!(_owner ?? this)._macros.TryGetValue(number, out macro)) return;
            if (macro._macroClears) ClearScreen();
            Texts.AddRange(macro.Texts);
            Icons.AddRange(macro.Icons);
            Polys.AddRange(macro.Polys);
            TouchAreas.AddRange(macro.TouchAreas);
            if (macro.MessageWindow != null) MessageWindow = macro.MessageWindow;
            if (macro.Input != null) Input = macro.Input;
            if (macro.TouchEnabled) TouchEnabled = true;
            if (macro.GetStringMode) GetStringMode = true;
        }

        internal void ClearScreen()
        {
            _macroClears = _owner != null;
            Texts.Clear();
            Icons.Clear();
            Polys.Clear();
            MessageWindow = null;
            ShownList = null;
            Input = null;
            CursorX = Window.X;
            CursorY = Window.Y;
        }

        internal void SetFont(int mode1, int mode2, int mode3)
        {
            FontMode1 = mode1;
            FontMode2 = mode2;
            FontMode3 = mode3;
        }

        internal void Locate(int x, int y)
        {
            CursorX = x;
            CursorY = y;
        }

        // Text goes to the list being written while one is open, else on the screen at the cursor; a CR starts a
        // new line (a new item of a list).
        internal void Print(string text)
        {
            if (string.IsNullOrEmpty(text)) return;
            if (_owner != null && _macroNumber < 0)
            {
                // a macro's first character is its number
                _macroNumber = text[0];
                text = text.Substring(1);
                if (text.Length == 0) return;
            }
            if (_writingList != null)
            {
                _writingList.Write(text, EntryType);
                return;
            }
            string[] parts = text.Split(CR);
            for (int i = 0; i < parts.Length; i++)
            {
                if (parts[i].Length > 0)
                {
                    Texts.Add(new ScreenText(CursorX, CursorY, parts[i], Inverse, FontMode2));
                    if (_startedArea != null && _startedArea.Caption == null) _startedArea.Caption = parts[i];
                    CursorX += parts[i].Length * 8;
                }
                if (i < parts.Length - 1)
                {
                    CursorX = Window.X;
                    CursorY += LineHeight;
                }
            }
        }

        internal void ShowIcon(string fileName, int iconNumber, int key, int mode, int macro, string linkFileName)
        {
            Icons.Add(new ScreenIcon(CursorX, CursorY, fileName, iconNumber, key, mode, macro, linkFileName));
        }

        internal void AddTouchButton(int properties, int key, int mode, int macro, string listFile, string caption)
        {
            int width = Math.Max(1, ((caption ?? string.Empty).Length + 2) * 8);
            TouchAreas.Add(new TouchArea(key, CursorX, CursorY, CursorX + width, CursorY + LineHeight, mode, macro, listFile, caption) { Properties = properties });
            Texts.Add(new ScreenText(CursorX, CursorY, caption ?? string.Empty, Inverse, FontMode2));
        }

        // TouchStart...TouchStop: the text printed between them is the key's caption; the area spans from
        // where it starts to where the cursor ends (at least one line high).
        internal void StartTouchArea(int key, int mode, int macro, string fileName)
        {
            _startedArea = new TouchArea(key, CursorX, CursorY, CursorX, CursorY, mode, macro, fileName, null);
        }

        internal void StopTouchArea()
        {
            if (_startedArea == null) return;
            _startedArea.X2 = Math.Max(CursorX, _startedArea.X1 + 1);
            _startedArea.Y2 = Math.Max(CursorY, _startedArea.Y1) + LineHeight;
            TouchAreas.Add(_startedArea);
            _startedArea = null;
        }

        internal void WaitForInput(int x, int y, int length, string editable)
        {
            Input = new InputField(x, y, length, editable, ShownList, EntryType);
        }

        internal void OpenList(string name)
        {
            _writingList = new ScreenList(name);
            _lists[name] = _writingList;
        }

        internal void SetListType(EntryType type)
        {
            if (_writingList != null) _writingList.Type = type;
            else EntryType = type;
        }

        internal void CloseList()
        {
            if (_writingList != null) _writingList.Close();
            _writingList = null;
        }

        internal void ShowList(string name, int mode, int showFlag, string subSelection)
        {
            ScreenList list = List(name);
            if (list == null)
            {
                list = new ScreenList(name);
                list.Close();
            }
            list.ShowMode = mode;
            list.SubSelection = subSelection;
            ShownList = list;
        }

        internal void FormatRamdisk()
        {
            _ramdisk.Clear();
            _lists.Clear();
            _writingFile = null;
        }

        internal void OpenFile(string name, int mode)
        {
            _writingFile = name;
            _ramdisk[name] = new StringBuilder();
        }

        internal void WriteFile(string data)
        {
            if (_writingFile != null) _ramdisk[_writingFile].Append(data);
        }

        internal void CloseFiles()
        {
            _writingFile = null;
            if (_writingList != null) CloseList();
        }

        // What the handheld's user does: the list on screen goes away once closed, the input field once answered.
        internal void EndInput(bool listClosed)
        {
            Input = null;
            if (listClosed) ShownList = null;
        }
    }

    public class ScreenWindow
    {
        public ScreenWindow(int x, int y, int width, int height) { X = x; Y = y; Width = width; Height = height; }
        public int X { get; private set; }
        public int Y { get; private set; }
        public int Width { get; private set; }
        public int Height { get; private set; }
    }

    public class ScreenText
    {
        public ScreenText(int x, int y, string text, bool inverse, int font) { X = x; Y = y; Text = text; Inverse = inverse; Font = font; }
        public int X { get; private set; }
        public int Y { get; private set; }
        public string Text { get; private set; }
        public bool Inverse { get; private set; }
        public int Font { get; private set; }
        public override string ToString() { return Text; }
    }

    public class ScreenIcon
    {
        public ScreenIcon(int x, int y, string fileName, int iconNumber, int key, int mode, int macro, string linkFileName)
        {
            X = x; Y = y; FileName = fileName; IconNumber = iconNumber; Key = key; Mode = mode; Macro = macro; LinkFileName = linkFileName;
        }
        public int X { get; private set; }
        public int Y { get; private set; }
        public string FileName { get; private set; }
        public int IconNumber { get; private set; }
        public int Key { get; private set; }
        public int Mode { get; private set; }
        public int Macro { get; private set; }
        public string LinkFileName { get; private set; }
    }

    public class ScreenPoly
    {
        public ScreenPoly(int color, string coordinates) { Color = color; Coordinates = coordinates; }
        public int Color { get; private set; }
        public string Coordinates { get; private set; }
    }

    public class ScreenMessageBox
    {
        public ScreenMessageBox(int mode, string header, string text) { Mode = mode; Header = header; Text = text; }
        public int Mode { get; private set; }
        public string Header { get; private set; }
        public string Text { get; private set; }
    }

    public class EntryType
    {
        public EntryType(int type, int min, int max, int defaultValue) { Type = type; Min = min; Max = max; Default = defaultValue; }
        public int Type { get; private set; }
        public int Min { get; private set; }
        public int Max { get; private set; }
        public int Default { get; private set; }
    }

    public class TouchArea
    {
        public TouchArea(int key, int x1, int y1, int x2, int y2, int mode, int macro, string listFile, string caption)
        {
            Key = key; X1 = x1; Y1 = y1; X2 = x2; Y2 = y2; Mode = mode; Macro = macro; ListFile = listFile; Caption = caption;
        }
        public int Key { get; private set; }
        public int Properties { get; set; }
        public int X1 { get; set; }
        public int Y1 { get; set; }
        public int X2 { get; set; }
        public int Y2 { get; set; }
        public int Mode { get; private set; }
        public int Macro { get; private set; }
        public string ListFile { get; private set; }
        public string Caption { get; set; }
        public bool Contains(int x, int y) { return x >= X1 && x <= X2 && y >= Y1 && y <= Y2; }
    }

    public class InputField
    {
        public InputField(int x, int y, int length, string editable, ScreenList list, EntryType entryType)
        {
            X = x; Y = y; Length = length; EditableString = editable; List = list; EntryType = entryType;
        }
        public int X { get; private set; }
        public int Y { get; private set; }
        public int Length { get; private set; }
        public string EditableString { get; private set; }
        public ScreenList List { get; private set; }
        public EntryType EntryType { get; private set; }
    }

    /// <summary>A list file on the handheld: its items, one per line written between ListfileOpen and ListfileClose.</summary>
    public class ScreenList
    {
        private readonly StringBuilder _pending = new StringBuilder();
        private readonly List<ScreenListItem> _items = new List<ScreenListItem>();

        public ScreenList(string name) { Name = name; }

        public string Name { get; private set; }
        public EntryType Type { get; set; }
        public int ShowMode { get; set; }
        public string SubSelection { get; set; }
        public IList<ScreenListItem> Items { get { return _items; } }

        public IEnumerable<string> Texts { get { return _items.Select(i => i.Text); } }

        internal void Write(string text, EntryType entryType)
        {
            foreach (char c in text)
            {
                if (c == SimulatedHandheld.CR)
                {
                    _items.Add(new ScreenListItem(_pending.ToString(), entryType));
                    _pending.Length = 0;
                }
                else
                {
                    _pending.Append(c);
                }
            }
        }

        internal void Close()
        {
            if (_pending.Length > 0)
            {
                _items.Add(new ScreenListItem(_pending.ToString(), null));
                _pending.Length = 0;
            }
        }
    }

    public class ScreenListItem
    {
        public ScreenListItem(string text, EntryType entryType) { Text = text; EntryType = entryType; }
        public string Text { get; private set; }
        public EntryType EntryType { get; private set; }
        public override string ToString() { return Text; }
    }
}
