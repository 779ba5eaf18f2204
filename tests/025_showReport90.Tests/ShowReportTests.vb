Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports Mono.Data.Sqlite
Imports Xunit

' Starts the program as its caller does (token, report, XML, database, PDF, printer, copies, margins, demo switch)
' on a report, an override file and an Access database (a SQLite file, as the OleDb stand-in reads it) made here.
Public Class ShowReportTests

    Private Const Token As String = "12386AB87532"
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "showReport90-" & Guid.NewGuid().ToString("N"))
    Private Shared ReadOnly ExeDir As String = Path.GetDirectoryName(GetType(FormVisualizzatore).Assembly.Location)

    Public Sub New()
        Directory.CreateDirectory(Dir)
        Using conn As New SqliteConnection("Data Source=" & F("clienti.mdb"))
            conn.Open()
            Using cmd = conn.CreateCommand()
                cmd.CommandText = "CREATE TABLE Clienti (Nome TEXT, Citta TEXT, Importo REAL);" &
                                  "INSERT INTO Clienti VALUES ('Rossi Mario', 'Torino', 12.5), ('Bianchi Anna', 'Milano', 30)"
                cmd.ExecuteNonQuery()
            End Using
        End Using
        File.WriteAllText(F("elenco.rpt"),
            "<report><table name=""Clienti"" /><formula name=""Note"">'nessuna nota'</formula>" &
            "<section name=""Section1"" kind=""ReportHeader"" height=""600"">" &
            "<text name=""Titolo"" left=""0"" top=""0"" size=""14"">Elenco clienti</text>" &
            "<text name=""Sottotitolo"" left=""0"" top=""340"">Tutti i clienti</text></section>" &
            "<section name=""Section3"" kind=""Details"" height=""300"">" &
            "<field name=""Nome1"" left=""0"" top=""0"" source=""Clienti.Nome"" />" &
            "<field name=""Citta1"" left=""3000"" top=""0"" source=""Clienti.Citta"" /></section>" &
            "<section name=""Section4"" kind=""ReportFooter"" height=""300"">" &
            "<formulafield name=""NoteCampo"" left=""0"" top=""0"" formula=""Note"" /></section></report>")
        File.WriteAllText(F("campi.xml"),
            "<campi>" & Campo("Titolo", "0", "0", "0", "Clienti di prova") & Campo("Sottotitolo", "1", "0", "0", "x") &
            Campo("Note", "0", "0", "1", "prima riga" & vbCrLf & "l'altra riga") & "</campi>")
    End Sub

    Private Shared Function Campo(ByVal name As String, ByVal hide As String, ByVal x As String, ByVal multi As String, ByVal value As String) As String
        Return "<report><NomeCampo>" & name & "</NomeCampo><NascondiCampo>" & hide & "</NascondiCampo><x>" & x & "</x><y>0</y>" &
               "<isImage>0</isImage><isMultiLine>" & multi & "</isMultiLine><ValoreCampo>" & value & "</ValoreCampo></report>"
    End Function

    Private Function F(ByVal name As String) As String
        Return Path.Combine(Dir, name)
    End Function

    Private Shared Function Run(ParamArray args As String()) As Integer
        Dim info As New ProcessStartInfo("mono", """" & Path.Combine(ExeDir, "showReport90.exe") & """ " & String.Join(" ", args.Select(Function(a) """" & a & """")))
        info.UseShellExecute = False
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p = Process.Start(info)
            Assert.True(p.WaitForExit(60000), "the program did not end")
            Return p.ExitCode
        End Using
    End Function

    Private Shared Function PdfText(ByVal path As String) As String
        Return Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(path))
    End Function

    Private Function Column(ByVal name As String) As String()
        Dim values As New List(Of String)
        Using conn As New SqliteConnection("Data Source=" & F("clienti.mdb"))
            conn.Open()
            Using cmd = conn.CreateCommand()
                cmd.CommandText = "SELECT " & name & " FROM Clienti"
                Using r = cmd.ExecuteReader()
                    While r.Read()
                        values.Add(Convert.ToString(r(0), Globalization.CultureInfo.InvariantCulture))
                    End While
                End Using
            End Using
        End Using
        Return values.ToArray()
    End Function

    <Fact>
    Public Sub ExportWritesAPdfOfTheTableWithTheXmlOverridesAndTheMargins()
        Assert.Equal(0, Run(Token, F("elenco.rpt"), F("campi.xml"), F("clienti.mdb"), F("out.pdf"), "NULL", "1", "10", "10", "20", "10", "!DEMO!"))

        Dim pdf = PdfText(F("out.pdf"))
        Assert.StartsWith("%PDF-", pdf)
        ' left margin 20 mm = 1134 twips = 56.7 pt
        Assert.Contains("56.7 799.55 Td (Clienti di prova) Tj", pdf)
        Assert.Contains("(Rossi Mario) Tj", pdf)
        Assert.Contains("(Milano) Tj", pdf)
        Assert.Contains("(prima riga) Tj", pdf)
        Assert.Contains("(l'altra riga) Tj", pdf)
        Assert.DoesNotContain("Elenco clienti", pdf)
        Assert.DoesNotContain("Tutti i clienti", pdf)   ' hidden by the XML
        Assert.DoesNotContain("nessuna nota", pdf)
        Assert.Equal({"Rossi Mario", "Bianchi Anna"}, Column("Nome"))
        Assert.Contains("AVVIATO", File.ReadAllText(Path.Combine(ExeDir, "showReport90.exe.log")))
        ' the printer options of the report are kept in the INI beside the program, with their defaults
        Dim ini = File.ReadAllText(Path.Combine(ExeDir, "ShowReport90.ini"))
        Assert.Contains("[PrintOptions:]", ini)
        Assert.Contains("PaperSource=7", ini)
        Assert.Contains("Collate=0", ini)
        Assert.Contains("PrintOnePageAtTime=0", ini)
    End Sub

    <Fact>
    Public Sub WithoutTheDemoSwitchTheTextColumnsOfTheDatabaseBecomeDemo()
        Assert.Equal(0, Run(Token, F("elenco.rpt"), F("campi.xml"), F("clienti.mdb"), F("demo.pdf"), "NULL", "1", "-1", "-1", "-1", "-1"))

        Assert.Equal({"DEMO", "DEMO"}, Column("Nome"))
        Assert.Equal({"DEMO", "DEMO"}, Column("Citta"))
        Assert.Equal({"12.5", "30"}, Column("Importo"))
        Dim pdf = PdfText(F("demo.pdf"))
        Assert.DoesNotContain("Rossi Mario", pdf)
        Assert.Contains("28.35 773.55 Td (DEMO) Tj", pdf) ' the report's own margins: 10 mm
    End Sub

    <Fact>
    Public Sub AWrongTokenAndKillEndTheProgramWithoutAReport()
        Assert.Equal(0, Run("12386AB87530", F("elenco.rpt"), F("campi.xml"), F("clienti.mdb"), F("no.pdf"), "NULL", "1", "-1", "-1", "-1", "-1", "!DEMO!"))
        Assert.False(File.Exists(F("no.pdf")))
        Assert.Equal({"Rossi Mario", "Bianchi Anna"}, Column("Nome"))

        Assert.Equal(0, Run(Token, "KILL"))
        Assert.Equal(Token & Environment.NewLine & "KILL" & Environment.NewLine & "AVVIATO", File.ReadAllText(Path.Combine(ExeDir, "showReport90.exe.log")))
    End Sub

    <Fact>
    Public Sub AReportThatCannotBeReadIsToldAndEndsTheProgramWithoutAPdf()
        ' the viewer as the start opens it for an export, in this process: the program's end (Application.Exit, then the
        ' form's Dispose ends the process) is held back here, so that the test sees it asked for
        File.WriteAllText(F("guasto.rpt"), "<report><table name=""Mancante"" />")
        Dim frm As New FormVisualizzatore()
        Dim args = {Token, F("guasto.rpt"), F("campi.xml"), F("clienti.mdb"), F("x.pdf"), "NULL", "1", "-1", "-1", "-1", "-1", "!DEMO!"}
        args.CopyTo(frm.Argomenti, 0)
        Dim told As String = Nothing, ending As String = Nothing, ticks As Integer = 0
        AddHandler frm.FormClosing, Sub(s, e)
                                        ending = e.CloseReason.ToString()
                                        e.Cancel = True
                                    End Sub
        Dim running As New ApplicationContext()
        Using poll As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler poll.Tick, Sub()
                                      ' Mono's message box keeps its text in a field of its own
                                      For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
                                          told = box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                          box.Close()
                                      Next
                                      ticks += 1
                                      If ending IsNot Nothing OrElse ticks > 300 Then running.ExitThread()
                                  End Sub
            poll.Start()
            frm.WindowState = FormWindowState.Minimized
            frm.ShowInTaskbar = False
            frm.Show()
            Application.Run(running)
        End Using

        Assert.Equal("Visualizzatore Report: Errore nel caricamento del report. Procedura Interrotta.", told)
        Assert.Equal("ApplicationExitCall", ending)
        Assert.False(File.Exists(F("x.pdf")))
    End Sub

    <Fact>
    Public Sub AFieldThatCannotBeSetAndAnUnreadableXmlAreTold()
        File.WriteAllText(F("mancante.xml"), "<campi>" & Campo("Mancante", "0", "0", "0", "y") & Campo("Titolo", "0", "0", "0", "Clienti di prova") & "</campi>")
        File.WriteAllText(F("rotto.xml"), "<campi><report><NomeCampo>Titolo</NomeCampo>")
        Assert.Equal({"DUE: Problema nell'impostazione del campo Mancante. Errore:Invalid object name: Mancante"}, Told("mancante.xml"))
        Assert.Equal(1, Told("rotto.xml").Count(Function(t) t.StartsWith("DUE: Problema nel caricamento del file XML dei parametri. Errore:")))
    End Sub

    ' The message boxes that applying the XML to the report shows. The form is not shown (its Dispose ends the
    ' process), so the report it loads at its start is put in its place here.
    Private Function Told(ByVal xml As String) As String()
        Dim frm As New FormVisualizzatore()
        Dim report As New CrystalDecisions.CrystalReports.Engine.ReportDocument()
        report.Load(F("elenco.rpt"))
        GetType(FormVisualizzatore).GetField("CustomerReport", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, report)
        Dim boxes As New List(Of String)
        Using poll As New Windows.Forms.Timer With {.Interval = 200}
            AddHandler poll.Tick, Sub()
                                      For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().Name = "MessageBoxForm").ToArray()
                                          boxes.Add(box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                          box.Close()
                                      Next
                                  End Sub
            poll.Start()
            frm.SetParameterFromXML(F(xml))
        End Using
        Return boxes.ToArray()
    End Function

End Class
