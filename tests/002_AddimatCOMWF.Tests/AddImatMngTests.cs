using System;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AddimatReader;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class AddImatMngTests : IDisposable
{
    private const string Code = "000103C90227";
    private const string Record = "21H000103C90227D8110105";   // additional number D8 10 = 55312
    private SimulatedReader reader;
    private readonly KeyReaderWindow window;

    public AddImatMngTests()
    {
        window = new KeyReaderWindow(folder =>
        {
            reader = new SimulatedReader(Path.Combine(folder, "COM7"));
            reader.PlugIn();
        });
    }

    public void Dispose()
    {
        window.Dispose();
        reader.Dispose();
    }

    private void ChoosePort(string port)
    {
        window.Ui(() =>
        {
            ComboBox ports = window.Control<ComboBox>("cbComPort");
            ports.SelectedIndex = ports.Items.IndexOf(port);
        });
    }

    private void Check(string radioButton)
    {
        window.Ui(() => window.Control<RadioButton>(radioButton).Checked = true);
    }

    private string Text(string control)
    {
        return window.Ui(() => window.Control<Control>(control).Text);
    }

    private string[] Logged()
    {
        return window.Ui(() => window.Control<ListBox>("listBox1").Items.Cast<string>().Select(s => s.Substring(22)).ToArray());
    }

    [Fact]
    public void StandardModeShowsAndLogsEachCodeTheReaderSendsAndLogsInAndOut()
    {
        Assert.Equal(new[] { "COM7" }, window.Ui(() => window.Control<ComboBox>("cbComPort").Items.Cast<string>().ToArray()));
        ChoosePort("COM7");
        Assert.Equal("COM7 connected.", Text("lbConnectState"));

        reader.PutKey(Code, Record);
        Assert.Equal("in " + Code, window.Next());
        reader.TakeKey();
        Assert.Equal("out OUT", window.Next());
        reader.PutKey(Code, Record);
        Assert.Equal("in " + Code, window.Next());

        Assert.Equal(new[] { Code, Code, "OUT" }, Logged().OrderBy(c => c).ToArray());
        Assert.Equal(Code, Text("edt_Normal"));
        Assert.Equal(0, reader.Requests);
    }

    [Fact]
    public void PollingEnq1LogsACodeOnceButLogsInOnEveryReply()
    {
        reader.PutKey(Code, Record);
        Check("rbPolling");
        ChoosePort("COM7");

        Assert.Equal("in " + Code, window.Next());
        Assert.Equal("in " + Code, window.Next());
        reader.TakeKey();
        Assert.True(window.WaitFor(() => window.Control<TextBox>("edt_Normal").Text == "OUT"));
        Assert.Equal(new[] { Code, "OUT" }, Logged().OrderBy(c => c).ToArray());
        Assert.True(reader.Requests >= 3);
    }

    [Fact]
    public void PollingEnq9DecodesTheAdditionalNumber()
    {
        reader.PutKey(Code, Record);
        Check("rbPolling");
        Check("rbENQ9");
        ChoosePort("COM7");

        Assert.Equal("in " + Record, window.Next());
        Assert.Equal(Record, Text("edt_Additional"));
        Assert.Equal("55312", Text("edtENQ9decimal"));
        Assert.Equal(new[] { Record }, Logged());
    }

    [Fact]
    public void AlternatePollingAsksForBothInTurn()
    {
        reader.PutKey(Code, Record);
        Check("rbPolling");
        Check("rbENQ1_ENQ9");
        ChoosePort("COM7");

        Assert.Equal("in " + Code, window.Next());
        Assert.Equal("in " + Record, window.Next());
        Assert.Equal("in " + Code, window.Next());
        Assert.Equal(Code, Text("edt_Normal"));
        Assert.Equal("55312", Text("edtENQ9decimal"));
    }

    [Fact]
    public void ADisconnectedReaderIsReportedAndPolledAgainOnceReconnected()
    {
        Check("rbPolling");
        ChoosePort("COM7");
        Assert.Equal("out OUT", window.Next());

        reader.Unplug();
        Assert.True(window.WaitFor(() => window.Control<Label>("lbConnectState").Text == "COM7 disconnected."));
        Assert.Equal(Color.Red, window.Ui(() => window.Control<Label>("lbConnectState").ForeColor));
        Assert.True(window.WaitFor(() => window.Control<Label>("lbConnectState").Text == "COM7 re-connecting ..."));
        window.Drain();

        reader.PlugIn();
        reader.PutKey(Code, Record);
        Assert.Equal("in " + Code, window.Next(6000));
        Assert.Equal("COM7 connected.", Text("lbConnectState"));
    }

    [Fact]
    public void SavingWritesTheLoggedCodesToTheFileAndEmptiesTheList()
    {
        Check("rbPolling");
        ChoosePort("COM7");
        Assert.Equal("out OUT", window.Next());
        reader.PutKey(Code, Record);
        Assert.True(window.WaitFor(() => window.Control<ListBox>("listBox1").Items.Count == 2));
        string file = Path.Combine(window.Folder, "keys.txt");

        window.SaveAs(file);

        Assert.True(window.WaitFor(() => File.Exists(file) && window.Control<ListBox>("listBox1").Items.Count < 2));
        Assert.Equal(new[] { Code, "OUT" }, File.ReadAllLines(file).Select(l => l.Substring(22)).OrderBy(c => c).ToArray());
        // the list starts again, and so does the log of a repeated code
        Assert.True(window.WaitFor(() => window.Control<ListBox>("listBox1").Items.Count == 1));
        Assert.Equal(new[] { Code }, Logged());
    }

    [Fact]
    public void AComHostOpensThePortByNumberAndClosesTheWindow()
    {
        reader.PutKey(Code, Record);
        Assert.True(window.Ui(() => window.Form.DeviceOpen(7, "")));
        Assert.Equal("in " + Code, window.Next());

        Assert.True(window.Ui(() => window.Form.DeviceClose()));
        string message;
        Assert.True(window.Dialogs.TryTake(out message, 5000));
        Assert.Equal(": SCRIVIUNACOSA", message);
        window.Drain();
        reader.TakeKey();
        Assert.Equal("(none)", window.Next(1000));   // the port is closed
        Assert.True(window.Form.IsDisposed);
    }

    [Fact]
    public void APortThatDoesNotExistIsReportedAndNotPolled()
    {
        Assert.False(window.Ui(() => window.Form.DeviceOpen(99, "")));
        string message;
        Assert.True(window.Dialogs.TryTake(out message, 3000));
        Assert.StartsWith("Error: COM99 cannot be opened. Reason: ", message);
        Assert.Equal("(none)", window.Next(1000));
    }
}
