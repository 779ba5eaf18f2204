' Loads a Crystal report named in the Argomenti slots, points its tables at an Access database
' file, fills report objects from an XML file, and then shows, prints or exports the report to
' PDF. Form1_Load drives the flow. It reads per-printer settings from ShowReport90.ini beside the
' executable, then calls ConfigureCrystalReports, which loads the report, logs in through
' DoCRLogin and ApplyCRLogin, applies SetParameterFromXML and may run SetDemoData. It then sets
' margins, paper source and the print or export step. CustomerReport is the single report object
' that every step works on. In PRELOAD mode the load handler returns at once and TimerKill_Tick
' loads an empty report instead.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.IO
Imports System.Xml
Imports System.Data.OleDb

Public Class FormVisualizzatore
    Inherits System.Windows.Forms.Form
#Region "Variabili e Declare"
    ''' <summary>
    ''' Slots read by this form: 1 is the report path or "PRELOAD", 2 the XML parameter file, 3 the
    ''' database file, 4 the PDF output path, 5 the printer name, 6 the copy count, 7 to 10 the top,
    ''' bottom, left and right margins in millimetres, and 11 the demo switch. "NULL" or "" in slots
    ''' 4 and 5 skips that step.
    ''' </summary>
    Public Argomenti(11) As String
    Dim NumSetFocus As Integer
    ''' <summary>
    ''' Created anew in ConfigureCrystalReports or TimerKill_Tick. Margins, paper source, printing
    ''' and export in Form1_Load all act on whichever document was assigned last.
    ''' </summary>
    Dim CustomerReport As ReportDocument
#End Region

    Private Sub SetImage(ByVal NomeFile As String)
    End Sub

    ''' <summary>
    ''' Reads the whole file into one byte array sized from the stream length. On any error it shows
    ''' a message and returns Nothing, so callers must check for Nothing.
    ''' </summary>
    Private Function GetImageData(ByVal fileName As String) As Byte()
        Try
            Dim fileStream As New FileStream(fileName, FileMode.Open, FileAccess.Read)
            Dim binaryReader As New BinaryReader(fileStream)
            GetImageData = binaryReader.ReadBytes(Convert.ToInt32(binaryReader.BaseStream.Length))
        Catch e As Exception
            MessageBox.Show("Problema Nel caricamento del Logo. Errore:" & e.Message, "DUE")
            GetImageData = Nothing
        End Try
    End Function

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Collated As Boolean
        Try
            NumSetFocus = 0
            If Argomenti(1) = "PRELOAD" Then
                Exit Sub
            End If


            Collated = False
            Dim NomeStampante As String
            Dim PaperSource As String
            PaperSource = ""
            ' The INI section name is built from the report file name plus the upper-cased
            ' printer. For example, "C:\Reports\a.rpt" with printer "Laser1" gives "a.rptLASER1",
            ' while a path without a backslash with the same printer gives "PrintOptions:LASER1".
            If InStr(Argomenti(1), "\") > 0 Then
                Dim t As Object
                t = Split(Argomenti(1), "\")
                NomeStampante = t(UBound(t))
            Else
                NomeStampante = "PrintOptions:"
            End If

            If UCase(Argomenti(5)) <> "NULL" And Argomenti(5) <> "" Then

                NomeStampante = NomeStampante + UCase(Argomenti(5))
            End If

            Dim pPath As String
            pPath = System.AppDomain.CurrentDomain.BaseDirectory() & "\ShowReport90.ini"
            Dim PrintOnePageAtTime As String
            ' When the section has no PaperSource key, the Auto paper source is written as a
            ' string so the key exists for later editing. The stored value is turned back into a
            ' number with CInt before it is applied.
            If ReadINI(pPath, NomeStampante, "PaperSource") = "" Then
                PaperSource = CType(CrystalDecisions.Shared.PaperSource.Auto, System.String)
                pPath = System.AppDomain.CurrentDomain.BaseDirectory() & "\ShowReport90.ini"

                WriteINI(pPath, NomeStampante, "PaperSource", PaperSource)
            Else
                pPath = System.AppDomain.CurrentDomain.BaseDirectory() & "\ShowReport90.ini"

                PaperSource = ReadINI(pPath, NomeStampante, "PaperSource")
            End If
            pPath = System.AppDomain.CurrentDomain.BaseDirectory() & "\ShowReport90.ini"

            If ReadINI(pPath, NomeStampante, "Collate") = "1" Then
                Collated = True
            Else
                Collated = False
            End If
            pPath = System.AppDomain.CurrentDomain.BaseDirectory() & "\ShowReport90.ini"

            ' Rewrites Collate as exactly "1" or "0", so a missing key or any other value is saved
            ' as "0".
            If ReadINI(pPath, NomeStampante, "Collate") = "1" Then
                WriteINI(System.AppDomain.CurrentDomain.BaseDirectory() & "\ShowReport90.ini", _
                    NomeStampante, "Collate", "1")
            Else
                WriteINI(System.AppDomain.CurrentDomain.BaseDirectory() & "\ShowReport90.ini", _
                    NomeStampante, "Collate", "0")
            End If
            PrintOnePageAtTime = ReadINI(System.AppDomain.CurrentDomain.BaseDirectory() & "\ShowReport90.ini", _
                    NomeStampante, "PrintOnePageAtTime")

            ' A missing PrintOnePageAtTime key becomes "0" and is written back, which later
            ' selects the single whole-report print call.
            If PrintOnePageAtTime = "" Then
                PrintOnePageAtTime = 0

                WriteINI(System.AppDomain.CurrentDomain.BaseDirectory() & "\ShowReport90.ini", NomeStampante, "PrintOnePageAtTime", PrintOnePageAtTime)
            End If

            ' Only a True result goes on to margins, printing and export. False shows a message
            ' and exits the application.
            If ConfigureCrystalReports(Argomenti(1), Argomenti(2), Argomenti(3)) = True Then
                If IsNumeric(Argomenti(7)) And IsNumeric(Argomenti(8)) And _
                   IsNumeric(Argomenti(9)) And IsNumeric(Argomenti(10)) Then

                    Dim pm As PageMargins
                    pm = New PageMargins()
                    If CDbl(Argomenti(7)) >= 0 Then
                        ' Millimetres become twips, at 1440 per inch and 25.4 mm per inch. For
                        ' example, 10 mm gives 1440*10/25.4 = 566.9, and CInt rounds that to 567.
                        pm.topMargin = CInt(1440 * CDbl(Argomenti(7)) / 25.4)
                    End If
                    If CDbl(Argomenti(8)) >= 0 Then
                        pm.bottomMargin = CInt(1440 * CDbl(Argomenti(8)) / 25.4)
                    End If
                    If CDbl(Argomenti(9)) >= 0 Then
                        pm.leftMargin = CInt(1440 * CDbl(Argomenti(9)) / 25.4)
                    End If
                    If CDbl(Argomenti(10)) >= 0 Then
                        pm.rightMargin = CInt(1440 * CDbl(Argomenti(10)) / 25.4)
                    End If
                    ' The margins are applied only when all four values are zero or more. One
                    ' negative value leaves every margin of the report unchanged.
                    If CDbl(Argomenti(7)) >= 0 And CDbl(Argomenti(8)) >= 0 And _
                       CDbl(Argomenti(9)) >= 0 And CDbl(Argomenti(10)) >= 0 Then

                        CustomerReport.PrintOptions.ApplyPageMargins(pm)
                        CustomerReport.Refresh()
                    End If
                End If
                'Stampa?
                myCrystalReportViewer.RefreshReport()
                myCrystalReportViewer.Visible = True
                If PaperSource <> "" Then

                    ' Set after the viewer refresh, so it affects printing rather than what is
                    ' already shown.
                    CustomerReport.PrintOptions.PaperSource = CInt(PaperSource)

                End If

                ' Printing happens only when slot 5 names a printer. Without one, the report just
                ' stays visible in the viewer.
                If UCase(Argomenti(5)) <> "NULL" And Argomenti(5) <> "" Then

                    With CustomerReport.PrintOptions

                        .PrinterName = Argomenti(5)

                    End With
                    If CDbl(PrintOnePageAtTime) = 0 Then
                        If IsNumeric(Argomenti(6)) Then
                            ' Start and end page 0 prints the whole report. A non-numeric slot 6
                            ' falls back to one copy.
                            CustomerReport.PrintToPrinter(CInt(Argomenti(6)), Collated, 0, 0)
                        Else
                            CustomerReport.PrintToPrinter(1, Collated, 0, 0)
                        End If
                    Else
                        Dim LastPage As Integer
                        ' Asks the format engine for the last page number, so the report is
                        ' formatted before the per-page loop.
                        LastPage = CustomerReport.FormatEngine.GetLastPageNumber(New ReportPageRequestContext)
                        Dim iPage As Integer, k As Integer
                        ' Each page is sent as a separate job, repeated once per copy. For
                        ' example, 3 pages with slot 6 set to "2" give six calls in the page order
                        ' 1,1,2,2,3,3.
                        For iPage = 1 To LastPage
                            If IsNumeric(Argomenti(6)) Then
                                For k = 1 To CInt(Argomenti(6))
                                    CustomerReport.PrintToPrinter(1, Collated, iPage, iPage)
                                Next
                            Else
                                CustomerReport.PrintToPrinter(1, Collated, iPage, iPage)
                            End If
                        Next
                    End If

                    Me.Dispose()
                End If
                ' Exports to a PDF at the path in slot 4. It can run in addition to printing,
                ' because both checks are tested in turn.
                If UCase(Argomenti(4)) <> "NULL" And Argomenti(4) <> "" Then
                    Dim oDfDo As New CrystalDecisions.Shared.DiskFileDestinationOptions()
                    oDfDo.DiskFileName = Argomenti(4)

                    With CustomerReport.ExportOptions
                        .DestinationOptions = oDfDo
                        .ExportDestinationType = ExportDestinationType.DiskFile
                        .ExportFormatType = ExportFormatType.PortableDocFormat
                    End With

                    CustomerReport.Export()

                    Me.Dispose()
                End If


            Else
                MsgBox("Errore nel caricamento del report. Procedura Interrotta.", MsgBoxStyle.Critical, "Visualizzatore Report")
                Application.Exit()
            End If
        Catch ex As Exception
            MessageBox.Show("Problema Nel caricamento delle impostazioni. Controllare i parametri nel menu Impostazioni. Errore:" & ex.Message, "DUE")
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Applies each &lt;report&gt; element of the XML file to the report object named by its
    ''' NomeCampo child. Depending on the flags, it suppresses the object, moves it, replaces its
    ''' text, or sets a formula of the same name. A failure on one element shows a message and moves
    ''' on to the next, and a failure to load the file shows a single message.
    ''' </summary>
    Public Sub SetParameterFromXML(ByVal Path As String)

        Dim xmlDoc As XmlDocument = New XmlDocument()
        Try
            Dim nomeCampo As String
            ' With no resolver, the document does not fetch external DTDs or entities while
            ' loading.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.PreserveWhitespace = True
            xmlDoc.Load(Path)


            Dim _nodeListCheques As XmlNodeList
            Dim _nodeCheques As XmlNode
            _nodeListCheques = xmlDoc.GetElementsByTagName("report")
            For Each _nodeCheques In _nodeListCheques
                Try
                    ' If any child element is missing, this node throws and is skipped after a
                    ' message. Any change already made to the object, such as suppression, stays
                    ' in place.
                    nomeCampo = ""
                    nomeCampo = _nodeCheques("NomeCampo").FirstChild.Value

                    If _nodeCheques("NascondiCampo").FirstChild.Value = "1" Then
                        CustomerReport.ReportDefinition.ReportObjects(nomeCampo).ObjectFormat.EnableSuppress = True
                    End If

                    ' A value of "0" for x or y keeps the position from the report design. Other
                    ' values are taken as integers in the report's own units.
                    If _nodeCheques("x").FirstChild.Value <> "0" Then
                        CustomerReport.ReportDefinition.ReportObjects(nomeCampo).Left = CInt(_nodeCheques("x").FirstChild.Value)
                    End If
                    If _nodeCheques("y").FirstChild.Value <> "0" Then
                        CustomerReport.ReportDefinition.ReportObjects(nomeCampo).Top = CInt(_nodeCheques("y").FirstChild.Value)
                    End If
                    ' When isImage is "1", ValoreCampo goes to SetImage. Otherwise, isMultiLine
                    ' other than "1" replaces the text of a TextObject. When isMultiLine is "1", a
                    ' formula string literal is built with quotes doubled and CRLF replaced. For
                    ' example, It's<CRLF>ok becomes 'It''s' + chr(10) + 'ok'.
                    If _nodeCheques("isImage").FirstChild.Value = "1" Then
                        SetImage(_nodeCheques("ValoreCampo").FirstChild.Value)
                    ElseIf _nodeCheques("isMultiLine").FirstChild.Value <> "1" Then
                        ' il tipo di parametro è nella tabella di testo

                        CType(CustomerReport.ReportDefinition.ReportObjects(nomeCampo), TextObject).Text = " "
                        CType(CustomerReport.ReportDefinition.ReportObjects(nomeCampo), TextObject).Text = _nodeCheques("ValoreCampo").FirstChild.Value

                    Else
                        ' il tipo di parametro è formato da più righe
                        ' setta una formula field che contiene immediatamente il contenuto 
                        CustomerReport.DataDefinition.FormulaFields(nomeCampo).Text = "'" & _nodeCheques("ValoreCampo").FirstChild.Value.Replace("'", "''").Replace(vbCrLf, "' + chr(10) + '") & "'"

                    End If


                Catch ex As Exception

                    ' nomeCampo is reset for each element, so an element with no NomeCampo is
                    ' reported with an empty name rather than the previous one's.
                    MessageBox.Show("Problema nell'impostazione del campo " & nomeCampo & ". Errore:" & ex.Message, "DUE")

                End Try


            Next _nodeCheques
        Catch ex As Exception

            MessageBox.Show("Problema nel caricamento del file XML dei parametri. Errore:" & ex.Message, "DUE")

        End Try


    End Sub

    ''' <summary>
    ''' Order matters: load, then log in, then the XML parameters, then the optional demo overwrite,
    ''' and only then hand the report to the viewer. The viewer stays hidden until Form1_Load
    ''' refreshes it. Any exception makes the result False.
    ''' </summary>
    Private Function ConfigureCrystalReports(ByVal reportPath As String, ByVal pathXML As String, ByVal PathDatabase As String) As Boolean

        Try

            ConfigureCrystalReports = True

            CustomerReport = New ReportDocument

            CustomerReport.Load(reportPath)
            If Not DoCRLogin(CustomerReport, PathDatabase) Then
                MsgBox("Operazione di Accesso ai Dati non valida.", MsgBoxStyle.Critical, "Visualizzatore Report")
                Me.Dispose()
                Exit Function
            End If

            ' Runs after the login, so XML changes are made to a report that is already bound to
            ' the database path.
            SetParameterFromXML(pathXML)

            myCrystalReportViewer.Visible = False

            'Caricamento Dati Demo
            Dim isDemo As Boolean
            isDemo = True
            If Argomenti(11) <> Nothing Then
                isDemo = Not Argomenti(11).Equals("!DEMO!")
            End If
            If isDemo Then
                Me.SetDemoData(PathDatabase, CustomerReport.Database.Tables)
            End If
            myCrystalReportViewer.ReportSource = CustomerReport

        Catch ex As Exception

            ConfigureCrystalReports = False

        End Try

    End Function

    ''' <summary>
    ''' Covers the tables of the main report and of each subreport. A table name shared by several
    ''' reports is updated once per occurrence.
    ''' </summary>
    Private Sub SetDemoData(ByVal dbPath As String, ByRef tables As CrystalDecisions.CrystalReports.Engine.Tables)
        Dim reportTables As CrystalDecisions.CrystalReports.Engine.Tables
        reportTables = CustomerReport.Database.Tables
        For Each table As CrystalDecisions.CrystalReports.Engine.Table In reportTables
            SetDemoDataFor(dbPath, table.Name)
        Next
        For Each subreport As ReportDocument In CustomerReport.Subreports
            reportTables = subreport.Database.Tables
            For Each table As CrystalDecisions.CrystalReports.Engine.Table In reportTables
                SetDemoDataFor(dbPath, table.Name)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Opens a Jet connection to the database file and lists the columns of the named table from
    ''' the OLE DB schema. It then runs a single UPDATE with no WHERE clause, which sets every
    ''' text-typed column to 'DEMO' in all rows.
    ''' </summary>
    Private Sub SetDemoDataFor(ByVal dbPath As String, ByVal table As String)
        Console.WriteLine("TABELLA " & table)
        Using conn As New OleDbConnection(GetConnectionString(dbPath))
            conn.Open()
            Using schemaTable As DataTable = conn.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, table, Nothing})

                Dim SQL As String = "UPDATE {{ table_name }} SET {{ column_to_update }}"
                Dim columnToUpdate As String = String.Empty
                Dim dataType As OleDbType
                For Each row As DataRow In schemaTable.Rows
                    ' The value at position 11 of each schema row is cast to OleDbType. Only the
                    ' six character types listed below are collected.
                    dataType = CType(row.Item(11), OleDbType)

                    If dataType = OleDbType.Char Or _
                        dataType = OleDbType.LongVarChar Or _
                        dataType = OleDbType.LongVarWChar Or _
                        dataType = OleDbType.VarChar Or _
                        dataType = OleDbType.VarWChar Or _
                        dataType = OleDbType.WChar Then

                        ' Names are bracketed, with "]" doubled. For example, text columns Name
                        ' and Note give "[Name] = 'DEMO', [Note] = 'DEMO', ".
                        columnToUpdate = columnToUpdate & "[" & CStr(row.Item("COLUMN_NAME")).Replace("]", "]]") & "] = 'DEMO', "
                    End If

                Next

                ' A table with no text columns sends no command. The Using blocks still close the
                ' connection.
                If columnToUpdate = "" Then Exit Sub
                ' Cuts at the last ", ", which removes the trailing separator.
                columnToUpdate = columnToUpdate.Substring(0, columnToUpdate.LastIndexOf(", "))
                SQL = SQL.Replace("{{ table_name }}", "[" & table.Replace("]", "]]") & "]").Replace("{{ column_to_update }}", columnToUpdate)
                Using command As OleDbCommand = conn.CreateCommand
                    command.CommandText = SQL
                    command.ExecuteNonQuery()
                End Using

            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Builds a Jet 4.0 connection string with only the file path as the data source.
    ''' </summary>
    Private Function GetConnectionString(ByVal dbPath As String) As String
        Dim sb As New OleDbConnectionStringBuilder
        sb.Provider = "Microsoft.Jet.OLEDB.4.0"
        sb.DataSource = dbPath
        Return sb.ConnectionString
    End Function

    ''' <summary>
    ''' Uses the database file path as both server and database name, with an empty password and no
    ''' user. An exception here exits the application.
    ''' </summary>
    Function DoCRLogin(ByRef oRpt As ReportDocument, ByVal DataBasePath As String) As Boolean
        Dim curApplyCRLogin As ApplyCRLogin = New ApplyCRLogin
        Try

            With curApplyCRLogin
                .dbName = DataBasePath
                .passWord = ""
                .serverName = DataBasePath
                .userID = Nothing
                DoCRLogin = .ApplyInfo(oRpt)
            End With

        Catch ex As Exception

            Application.Exit()

        End Try
        curApplyCRLogin = Nothing
    End Function

#Region "Classi"
    ''' <summary>
    ''' Holds one set of connection values and applies it to every table of a report and its
    ''' subreports.
    ''' </summary>
    Public Class ApplyCRLogin
        Public dbName As String
        Public serverName As String
        Public userID As String
        Public passWord As String

        Public Function ApplyInfo(ByRef _oRpt As ReportDocument) As Boolean
            Try

                Dim oRptDatabase As Database
                Dim oRptTables As CrystalDecisions.CrystalReports.Engine.Tables
                Dim oCrConnectionInfo As ConnectionInfo
                Dim oRptTable As Table
                Dim oRptSubreports As ReportDocument
                Dim oCrTableLogOnInfo As TableLogOnInfo

                oRptDatabase = _oRpt.Database
                oRptTables = oRptDatabase.Tables
                oCrConnectionInfo = New ConnectionInfo()
                ' Set to True before the loops. Tables already processed keep their new logon if a
                ' later table throws and the result becomes False.
                ApplyInfo = True
                oCrConnectionInfo.DatabaseName = dbName
                oCrConnectionInfo.ServerName = serverName
                oCrConnectionInfo.UserID = userID
                oCrConnectionInfo.Password = passWord

                For Each oRptTable In oRptTables

                    oCrTableLogOnInfo = oRptTable.LogOnInfo


                    ' Tables whose logon info reports the name "Image" keep their own connection.
                    If oCrTableLogOnInfo.TableName <> "Image" Then


                        oCrTableLogOnInfo.ConnectionInfo = oCrConnectionInfo
                        oRptTable.ApplyLogOnInfo(oCrTableLogOnInfo)

                    End If
                Next

                For Each oRptSubreports In _oRpt.Subreports
                    For Each oRptTable In oRptSubreports.Database.Tables

                        oCrTableLogOnInfo = oRptTable.LogOnInfo


                        If oCrTableLogOnInfo.TableName <> "Image" Then


                            oCrTableLogOnInfo.ConnectionInfo = oCrConnectionInfo
                            oRptTable.ApplyLogOnInfo(oCrTableLogOnInfo)

                        End If
                    Next
                Next
            Catch ex As Exception
                ApplyInfo = False

            End Try


        End Function


    End Class

#End Region

    ''' <summary>
    ''' Disables itself first, so the body runs at most once. In PRELOAD mode it does the loading
    ''' that Form1_Load skipped, and any exception is ignored.
    ''' </summary>
    Private Sub TimerKill_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerKill.Tick
        TimerKill.Enabled = False
        Try
            If Argomenti(1) = "PRELOAD" Then
                CustomerReport = New ReportDocument

                ' vuoto.rpt is read from the application folder and shown, and the form is then
                ' hidden.
                CustomerReport.Load(System.AppDomain.CurrentDomain.BaseDirectory + "vuoto.rpt")
                myCrystalReportViewer.ReportSource = CustomerReport
                Me.Visible = False
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub myCrystalReportViewer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myCrystalReportViewer.Load
        myCrystalReportViewer.ShowRefreshButton = False
    End Sub
End Class
