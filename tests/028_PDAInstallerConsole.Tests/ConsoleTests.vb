Imports System.IO
Imports PDAInstallerConsole
Imports Xunit

' Drives the program's windows under Xvfb: a timer acts on the window on top, and answers its message boxes.
Public Class ConsoleTests

    Private Shared ReadOnly ConfigPath As String = Path.Combine(Path.GetDirectoryName(GetType(FormPwd).Assembly.Location), "configDisp.xml")

    Private Shared Sub Driven(ByVal start As Action, ByVal act As Action(Of Form), ByVal answer As Func(Of Form, DialogResult))
        Dim failure As Exception = Nothing
        Dim ours = Function(f As Form) TypeOf f Is FormPwd OrElse TypeOf f Is FormConfigurazioneDispositivi
        ' a timer does not tick again while its own Tick runs: one acts on the program's window, one answers message boxes
        Dim acting As New Timer With {.Interval = 100}
        AddHandler acting.Tick, Sub()
                                    Dim top = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso ours(f))
                                    If top Is Nothing Then Return
                                    Try
                                        act(top)
                                    Catch ex As Exception
                                        failure = ex
                                        top.Close()
                                    End Try
                                End Sub
        Dim answering As New Timer With {.Interval = 100}
        AddHandler answering.Tick, Sub()
                                       Dim box = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Visible AndAlso Not ours(f))
                                       If box Is Nothing Then Return
                                       Dim choice = DialogResult.Cancel
                                       Try
                                           choice = answer(box)
                                       Catch ex As Exception
                                           failure = ex
                                       End Try
                                       Dim b = Buttons(box).FirstOrDefault(Function(x) x.DialogResult = choice OrElse x.Text.Replace("&", "") = choice.ToString())
                                       If b IsNot Nothing Then b.PerformClick() Else box.Close()
                                   End Sub
        acting.Start()
        answering.Start()
        start()
        acting.Dispose()
        answering.Dispose()
        If failure IsNot Nothing Then Throw failure
    End Sub

    Private Shared Function Buttons(ByVal f As Control) As IEnumerable(Of Button)
        Return f.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is Button, {DirectCast(c, Button)}, Buttons(c)))
    End Function

    Private Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal name As String)
        DirectCast(Find(f, name), Button).PerformClick()
    End Sub

    Private Shared Sub Add(ByVal f As Form, ByVal descr As String, ByVal ip As String, ByVal opt As String)
        Find(f, "txtDescrizione").Text = descr
        Find(f, "txtIP").Text = ip
        DirectCast(Find(f, opt), RadioButton).Checked = True
        Click(f, "cmdConferma")
    End Sub

    Private Shared Function Saved() As String()
        Dim ds As New DataSet
        ds.ReadXml(ConfigPath)
        Return ds.Tables(0).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub TheStartAsksThePasswordThenAddsAndDeletesDevicesAndSavesThem()
        File.Delete(ConfigPath)
        Dim listed As String() = Nothing
        Dim boxes As Integer = 0
        Driven(AddressOf StartModule.Main,
               Sub(f)
                   If TypeOf f Is FormPwd Then
                       Find(f, "txtPassword").Text = "<ADMIN_PASSWORD>"
                       Click(f, "cmdConferma")
                   Else
                       Add(f, "Palmare sala", "127.0.0.11", "optPalmare")
                       Add(f, "Stampante cucina", "127.0.0.12", "optStampante")
                       Add(f, "AP giardino", "127.0.0.13", "optAP")
                       Add(f, "senza IP", "", "optAP")
                       Dim list = DirectCast(Find(f, "lstDispositivi"), ListBox)
                       list.SelectedIndex = 1
                       Click(f, "cmdElimina")
                       listed = list.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
                       Click(f, "cmdChiudi")
                   End If
               End Sub,
               Function(box)
                   boxes += 1
                   Return DialogResult.Yes
               End Function)

        Assert.Equal(2, boxes) ' missing IP, then the delete question
        Assert.Equal({"Palmare sala (127.0.0.11, Palmare)", "AP giardino (127.0.0.13, Access point)"}, listed)
        Assert.Equal({"Palmare sala|127.0.0.11|1", "AP giardino|127.0.0.13|3"}, Saved())
    End Sub

    <Fact>
    Public Sub TheSavedDevicesAreListedAgainAndAnUnconfirmedDeleteKeepsThem()
        File.WriteAllText(ConfigPath, "<NewDataSet><Table1><Descrizione /><IP>0.0.0.0</IP><tipoDisp>1</tipoDisp></Table1>" &
                          "<Table1><Descrizione>Stampante bar</Descrizione><IP>127.0.0.21</IP><tipoDisp>2</tipoDisp></Table1>" &
                          "<Table1><Descrizione>Palmare 2</Descrizione><IP>127.0.0.22</IP><tipoDisp>1</tipoDisp></Table1></NewDataSet>")
        Dim listed As String() = Nothing
        Dim boxes As Integer = 0
        Driven(Sub() Call New FormConfigurazioneDispositivi().ShowDialog(),
               Sub(f)
                   Dim list = DirectCast(Find(f, "lstDispositivi"), ListBox)
                   listed = list.Items.Cast(Of Object)().Select(Function(o) o.ToString()).ToArray()
                   list.SelectedIndex = 0
                   Click(f, "cmdElimina")
                   list.SelectedIndex = 1
                   Click(f, "cmdElimina")
                   Add(f, "Access point", "127.0.0.23", "optAP")
                   Click(f, "cmdChiudi")
               End Sub,
               Function(box)
                   boxes += 1
                   Return If(boxes = 1, DialogResult.No, DialogResult.Yes) ' keep the first, delete the second
               End Function)

        Assert.Equal({"Stampante bar (127.0.0.21, Stampante di rete)", "Palmare 2 (127.0.0.22, Palmare)"}, listed)
        Assert.Equal({"|0.0.0.0|1", "Stampante bar|127.0.0.21|2", "Access point|127.0.0.23|3"}, Saved())
    End Sub

    <Fact>
    Public Sub AWrongPasswordIsRefusedAndCancelEndsTheProgram()
        File.Delete(ConfigPath)
        Dim boxes As Integer = 0
        Dim stillOpen As Boolean
        Driven(AddressOf StartModule.Main,
               Sub(f)
                   Assert.IsType(Of FormPwd)(f)
                   Find(f, "txtPassword").Text = "admin"
                   Click(f, "cmdConferma")
                   stillOpen = f.Visible
                   Click(f, "cmdAnnulla")
               End Sub,
               Function(box)
                   boxes += 1
                   Return DialogResult.OK
               End Function)

        Assert.Equal(1, boxes)
        Assert.True(stillOpen)
        Assert.False(File.Exists(ConfigPath)) ' the device list never opened
    End Sub

    <Fact>
    Public Sub ASavedFileThatCannotBeReadIsNotOverwrittenWhenTheListOpens()
        ' a file cut short, as a write broken off leaves it
        Dim cut As String = "<NewDataSet><Table1><Descrizione /><IP>0.0.0.0</IP><tipoDisp>1</tipoDisp></Table1>" &
                            "<Table1><Descrizione>Stampante bar</Descrizione><IP>127.0.0.21</IP><tipoDisp>2</tipoDisp></Table1>" &
                            "<Table1><Descrizione>Palmare 2</Descrizione><IP>127.0.0.22</IP>"
        File.WriteAllText(ConfigPath, cut)
        Driven(Sub() Call New FormConfigurazioneDispositivi().ShowDialog(),
               Sub(f) f.Close(),
               Function(box) DialogResult.OK)

        Assert.Equal(cut, File.ReadAllText(ConfigPath))
    End Sub

End Class
