Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Reflection
Imports EasyPDA_Settings
Imports EasyPDA_Environment
Imports EasyPDA_Security
Imports EasyPDA_SQL.Due.EasyPDA.Data

''' <summary>
''' The restaurant server (SQL Server stand-in, DUE_SQLSERVER) with this test's room, tables, menu and waiter, the
''' handheld's local database made and filled as the splash does (created when missing, then "Sincronizza"), and a
''' login done as splash.cmdEntra_Click does it. Rows of these tests have ids 6000-6999.
''' </summary>
Public Module Handheld

    Public Const IdSala As Integer = 6001
    Public Const IdTavolo As Integer = 6001
    Public Const IdTavoloLibero As Integer = 6002
    Public Const IdCategoria As Integer = 6001
    Public Const IdMargherita As Integer = 6001
    Public Const IdDiavola As Integer = 6002
    Public Const IdVariazione As Integer = 6001
    Public Const Cameriere As String = "Lucia"
    Public Const Password As String = "4321"

    Private _ready As Boolean

    Public Function ServerConnectionString() As String
        Return Due_OrderManDAL.GetRemoteServerConnectionString()
    End Function

    Public Sub ExecuteOnServer(ByVal sql As String)
        Using cnn As New SqlConnection(ServerConnectionString())
            cnn.Open()
            Using cmd As New SqlCommand(sql, cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Function ServerScalar(ByVal sql As String) As Object
        Using cnn As New SqlConnection(ServerConnectionString())
            cnn.Open()
            Using cmd As New SqlCommand(sql, cnn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Public Function LocalScalar(ByVal sql As String) As Object
        Due_OrderManDAL.EnsureLocalDbConnection()
        Using cmd As New SqlCeCommand(sql, Due_OrderManDAL.GlobalLocalDbConnection)
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Private Sub PointSettingsAtServer()
        Dim server As String = Environment.GetEnvironmentVariable("DUE_SQLSERVER")
        If String.IsNullOrEmpty(server) Then Throw New InvalidOperationException("DUE_SQLSERVER is not set: start the SQL Server stand-in (stubs/SqlServer) and set it")
        Dim parts As String() = server.Split(","c)
        SettingsHandler.Settings.SetValue("IpAddress", parts(0))
        SettingsHandler.Settings.SetValue("PortNumber", If(parts.Length > 1, parts(1), ""))
        SettingsHandler.Settings.SetValue("IpServerPing", "127.0.0.1")
        SettingsHandler.Settings.SetValue("BroadcastAddress", "127.0.0.1")
        ' the printer server's answer is not awaited (no printer server here)
        SettingsHandler.Settings.SetValue("CheckEsitoStampa", "0")
        SettingsHandler.Settings.SetValue("VisualizzaRiepilogoComandaBeforeStampa", "0")
    End Sub

    Private Sub SeedServer()
        Dim sql As String =
            "DELETE FROM piz_Messaggi WHERE idSala >= 6000 AND idSala < 7000;" &
            "DELETE FROM PIZ_tabComande WHERE idTavolo >= 6000 AND idTavolo < 7000;" &
            "DELETE FROM PIZ_tabTavoli WHERE idTavolo >= 6000 AND idTavolo < 7000;" &
            "DELETE FROM PIZ_tabSale WHERE idSala >= 6000 AND idSala < 7000;" &
            "DELETE FROM PIZ_tabCategorie WHERE idCategoria >= 6000 AND idCategoria < 7000;" &
            "DELETE FROM PIZ_tabPietanze WHERE idPietanza >= 6000 AND idPietanza < 7000;" &
            "DELETE FROM PIZ_tabTipoVariazioni WHERE idTipoVariazione >= 6000 AND idTipoVariazione < 7000;" &
            "DELETE FROM PIZ_tabVariazioni WHERE idVariazione >= 6000 AND idVariazione < 7000;" &
            "DELETE FROM PIZ_tabAssociazioneVariazioni WHERE idRiga >= 6000 AND idRiga < 7000;" &
            "DELETE FROM tabUtenti WHERE idUtente >= 6000 AND idUtente < 7000;" &
            "DELETE FROM tabPermessi WHERE IDGruppo = 6001;" &
            "INSERT INTO PIZ_tabCategorie (idCategoria, NomeCategoria, descrizioneShort, coloreSfondo, coloreTesto, turno, idGruppoCategoria, Ordine, visibilePDA) SELECT 1, 'Coperti', 'COP', 16777215, 0, 1, 1, 0, 0 WHERE NOT EXISTS (SELECT idCategoria FROM PIZ_tabCategorie WHERE idCategoria = 1);" &
            "INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, Codice, Descrizione, AliquotaIVA, Prezzo1, Prezzo2, Prezzo3, Prezzo1_Mezzo, preferitaPDA, visibilePDA, ordine, isMenuGiorno) VALUES (6000, 1, 'COPV', 'Coperto V', 10, 2, 2, 2, 1, 0, 0, 0, 0);" &
            "INSERT INTO PIZ_tabSale (idSala, descrizioneSala) VALUES (6001, 'Veranda');" &
            "INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizioneTavolo, stato, OnWorking, idListino) VALUES (6001, 6001, 'V1', 1, 0, 1);" &
            "UPDATE PIZ_tabTavoli SET MaxCoperti = 4, ordinamentoPDA = 1, idTavoloMaster = -1, sottoTavoliAttivi = 0, conConto = 0 WHERE idTavolo = 6001;" &
            "INSERT INTO PIZ_tabTavoli (idTavolo, idSala, descrizioneTavolo, stato, OnWorking, idListino) VALUES (6002, 6001, 'V2', 1, 0, 1);" &
            "UPDATE PIZ_tabTavoli SET MaxCoperti = 6, ordinamentoPDA = 2, idTavoloMaster = -1, sottoTavoliAttivi = 0, conConto = 0 WHERE idTavolo = 6002;" &
            "INSERT INTO PIZ_tabCategorie (idCategoria, NomeCategoria, descrizioneShort, coloreSfondo, coloreTesto, turno, idGruppoCategoria, Ordine, visibilePDA) VALUES (6001, 'Pizze rosse', 'ROS', 255, 0, 2, 6010, 1, 1);" &
            "INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, Codice, Descrizione, AliquotaIVA, Prezzo1, Prezzo2, Prezzo3, Prezzo1_Mezzo, preferitaPDA, visibilePDA, ordine, isMenuGiorno) VALUES (6001, 6001, 'MAR6', 'Margherita V', 10, 6.5, 7, 7.5, 4, 0, 1, 1, 0);" &
            "INSERT INTO PIZ_tabPietanze (idPietanza, idCategoria, Codice, Descrizione, AliquotaIVA, Prezzo1, Prezzo2, Prezzo3, Prezzo1_Mezzo, preferitaPDA, visibilePDA, ordine, isMenuGiorno) VALUES (6002, 6001, 'DIA6', 'Diavola V', 10, 8, 8.5, 9, 5, 0, 1, 2, 0);" &
            "INSERT INTO PIZ_tabTipoVariazioni (idTipoVariazione, Descrizione, filtroIngredientiPietanza, ordine, visibilePDA) VALUES (6001, 'Aggiunte', 0, 1, 1);" &
            "INSERT INTO PIZ_tabVariazioni (idVariazione, idTipoVariazione, Codice, Descrizione, DescrizioneAggiunta, DescrizioneDiminuzione, AttivaAggiunta, AttivaDiminuzione, AliquotaIva, Prezzo1, Prezzo2, Prezzo3, Prezzo1Dim, Prezzo2Dim, Prezzo3Dim, visibilePDA) VALUES (6001, 6001, 'BUF', 'bufala', '+', '-', 1, 1, 10, 2, 2, 2, 0.5, 0.5, 0.5, 1);" &
            "INSERT INTO PIZ_tabAssociazioneVariazioni (idRiga, idCategoria, idTipoVariazione) VALUES (6001, 6001, 6001);" &
            "INSERT INTO tabUtenti (idUtente, Nome, Pwd, Gruppo) VALUES (6001, 'Lucia', '" & EasyPDA_Utils.Due_CryptoUtils.EnCryptEx(Password, EasyPDA_Utils.Due_CryptoUtils.key) & "', 6001);"
        ' the waiter's group may do every handheld operation (codes 90030-90060)
        For codice As Integer = 90030 To 90060
            sql &= "INSERT INTO tabPermessi (IDGruppo, CodiceOperazione, Abilita) VALUES (6001, " & codice & ", 1);"
        Next
        ExecuteOnServer(sql)
    End Sub

    ''' <summary>
    ''' A window manager (openbox, when installed) on the test's X display, as the handheld's screens have one: Mono
    ''' raises Form.Activated only under one, and the order screen loads its categories on its first activation.
    ''' One already running keeps the display and this one leaves.
    ''' </summary>
    Private Sub StartWindowManager()
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then Return
        Dim openbox As String = Environment.GetEnvironmentVariable("PATH").Split(":"c).Select(Function(d) Path.Combine(d, "openbox")).FirstOrDefault(AddressOf File.Exists)
        If openbox Is Nothing Then Return
        Dim wm As Process = Process.Start(New ProcessStartInfo(openbox) With {.UseShellExecute = False, .RedirectStandardError = True})
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() If Not wm.HasExited Then wm.Kill()
        Threading.Thread.Sleep(1000)
    End Sub

    ''' <summary>
    ''' Settings at the server, the local database made as the program makes a missing one and filled by the
    ''' synchronizer the splash runs; once per test run.
    ''' </summary>
    Public Sub EnsureSynchronized()
        If _ready Then Return
        StartWindowManager()
        PointSettingsAtServer()
        SeedServer()

        Due_OrderManDAL.DisposeConnections()
        Dim sdf As String = Path.Combine(Path.GetDirectoryName(GetType(Due_OrderManDAL).Assembly.Location), "easyPDA.sdf")
        If File.Exists(sdf) Then File.Delete(sdf)
        Using engine As New SqlCeEngine("Data Source=" & sdf)
            engine.CreateDatabase()
        End Using
        Using sync As New Due_DbSynchronizer(SettingsHandler.Settings.GetBool("EnableLocalDbCompact"), ServerConnectionString())
            sync.Execute()
        End Using
        _ready = True
    End Sub

    ''' <summary>The splash's password check (the splash is closed before its licence timer fires).</summary>
    Public Function TestPassword(ByVal nome As String, ByVal pwd As String) As Integer
        Using s As New splash
            ' the licence check is the splash's own first tick: this splash closes before it
            Dim licenseTimer As Timer = CType(s.GetType().GetProperty("LicenseTimer", BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(s, Nothing), Timer)
            licenseTimer.Enabled = False
            Return s.TestPassword(nome, pwd)
        End Using
    End Function

    ''' <summary>
    ''' What splash.cmdEntra_Click does after a right password (its button stays hidden behind the licence check):
    ''' the user's globals, the menu and the permissions.
    ''' </summary>
    Public Sub Login()
        EnsureSynchronized()
        EasyPDAGlobal.idUtenteGlobal = TestPassword(Cameriere, Password)
        If EasyPDAGlobal.idUtenteGlobal <= 0 Then Throw New InvalidOperationException("login refused")
        EasyPDAGlobal.idLinguaUtente = Due_OrderManDAL.GetLinguaUtente(EasyPDAGlobal.idUtenteGlobal)
        EasyPDAGlobal.nomeUtenteGlobal = LCase(Cameriere)
        EasyPDAGlobal.NomePalmare = SettingsHandler.Settings.GetString("NomePalmare")
        EasyPDAGlobal.MyLocalIP = "127.0.0.1"
        Using bar As New Global.Due.CF.Components.Due_ProgressBar()
            Due_OrderManDAL.AggiornaCategorie(bar)
        End Using
        Due_PermessiHandler.Load(Due_OrderManDAL.GlobalLocalDbConnection)
        Due_NavigationWorkFlow.State = Due_NavigationState.Synch
        ' each test starts on new screens, as after the workflow's FreeAll
        Due_NavigationHandler.DisposeComandaGUI()
        Due_NavigationHandler.DisposeSelezioneTavoloGUI()
    End Sub

    ''' <summary>Empties the test's tables on both sides, so each test starts from free tables.</summary>
    Public Sub ClearTables()
        ExecuteOnServer("DELETE FROM PIZ_tabComande WHERE idTavolo >= 6000 AND idTavolo < 7000;" &
                        "DELETE FROM PIZ_tabComande WHERE idComanda IN (SELECT idComanda FROM PIZ_tabContiPDA WHERE idTavoloOrigine >= 6000 AND idTavoloOrigine < 7000);" &
                        "DELETE FROM PIZ_tabContiPDA WHERE idTavoloOrigine >= 6000 AND idTavoloOrigine < 7000;" &
                        "DELETE FROM piz_Messaggi WHERE idSala >= 6000 AND idSala < 7000;" &
                        "UPDATE PIZ_tabTavoli SET stato = 1, OnWorking = 0, hasRichiestaConto = 0 WHERE idTavolo >= 6000 AND idTavolo < 7000")
        Due_OrderManDAL.EnsureLocalDbConnection()
        Using cmd As New SqlCeCommand("DELETE FROM PIZ_tabComande WHERE idTavolo >= 6000 AND idTavolo < 7000", Due_OrderManDAL.GlobalLocalDbConnection)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' The till's side of an operation request: each piz_Messaggi row of that type is answered OK (OPRESULT), as the
    ''' till does; the texts of the requests are collected.
    ''' </summary>
    Public Function TillAnswering(ByVal tipo As String, ByVal seen As List(Of String)) As Action
        Return Sub()
                   Using cnn As New SqlConnection(ServerConnectionString())
                       cnn.Open()
                       Dim ids As New List(Of Integer)
                       Using cmd As New SqlCommand("SELECT id, testoMessaggio, Messaggio1, Messaggio2 FROM piz_Messaggi WHERE TipoMessaggio = @tipo", cnn)
                           cmd.Parameters.AddWithValue("@tipo", tipo)
                           Using r As SqlDataReader = cmd.ExecuteReader()
                               While r.Read()
                                   ids.Add(CInt(r(0)))
                                   seen.Add(r(1).ToString() & "|" & r(2).ToString() & "|" & r(3).ToString())
                               End While
                           End Using
                       End Using
                       For Each id As Integer In ids
                           Using cmd As New SqlCommand("UPDATE piz_Messaggi SET TipoMessaggio = 'OPRESULT', Messaggio1 = 'OK' WHERE id = @id", cnn)
                               cmd.Parameters.AddWithValue("@id", id)
                               cmd.ExecuteNonQuery()
                           End Using
                       Next
                   End Using
               End Sub
    End Function

    ''' <summary>The printer server's answer to a printer list request (GETPRT): its two printers, on the same row.</summary>
    Public Sub TillListingPrinters()
        ExecuteOnServer("UPDATE piz_Messaggi SET TipoMessaggio = 'LISTPRT', idStampanti = '1#2#', NomiStampanti = 'Cucina#Bar#' WHERE TipoMessaggio = 'GETPRT'")
    End Sub

    ''' <summary>
    ''' For a screen another screen opens modally: runs script once on it when it shows (from the answering timer, as
    ''' the opener waits in its ShowDialog), then closes it if the script left it open.
    ''' </summary>
    Public Function WhenOpen(Of T As Form)(ByVal script As Action(Of T)) As Action
        Dim done As Boolean = False
        Return Sub()
                   If done Then Return
                   Dim f As T = OpenForm(Of T)()
                   If f Is Nothing Then Return
                   done = True
                   Try
                       script(f)
                   Finally
                       If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                   End Try
               End Sub
    End Function

    ''' <summary>A menu command of a screen by its designer name.</summary>
    Public Function MenuCommand(ByVal target As Object, ByVal name As String) As MenuItem
        Return CType(target.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(target, Nothing), MenuItem)
    End Function

    ''' <summary>Lets the screen's timers run (the message loop) until done says so, for at most seconds.</summary>
    Public Sub WaitUntil(ByVal done As Func(Of Boolean), ByVal seconds As Integer)
        Dim limit As DateTime = DateTime.Now.AddSeconds(seconds)
        While Not done() AndAlso DateTime.Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>Picks an item of a screen's combo by its text, as a tap does.</summary>
    Public Sub Pick(ByVal combo As Control, ByVal text As String)
        Dim c As ComboBox = CType(combo, ComboBox)
        Dim i As Integer = c.Items.IndexOf(text)
        If i < 0 Then Throw New InvalidOperationException("no item " & text & " in " & c.Name)
        c.SelectedIndex = i
    End Sub

    ' ---- driving the screens ----

    ''' <summary>Calls a screen's own (private) member, as its buttons and timers do.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args As Object()) As Object
        Dim m As MethodInfo = target.GetType().GetMethods(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).
            First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Try
            Return m.Invoke(target, args)
        Catch ex As TargetInvocationException
            Throw ex.InnerException
        End Try
    End Function

    Public Function GetField(ByVal target As Object, ByVal name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function

    ''' <summary>
    ''' Selects in the order list (shown) the dish row of an article, as a tap on it does: returns its index.
    ''' </summary>
    Public Function SelectDish(ByVal f As FormComanda, ByVal idArticolo As Integer) As Integer
        CallPrivate(f, "MostraListaComanda")
        Dim comanda As EasyPDA_SQL.Due_Comanda = CType(GetField(f, "_comandaDS"), EasyPDA_SQL.Due_Comanda)
        For i As Integer = 0 To comanda.Rows.Count - 1
            If comanda.Rows(i).IdArticolo = idArticolo AndAlso Not comanda.Rows(i).IsVariazione Then
                SetField(f, "_listaDettaglioCurrentRowIndex", i)
                SetField(f, "_listArticoliIndexStored", i)
                SetField(f, "_currentItemSelectedForVariazione", comanda.Rows(i).IdRiga)
                Return i
            End If
        Next
        Throw New InvalidOperationException("no row of article " & idArticolo)
    End Function

    ''' <summary>A control of a screen by its designer name.</summary>
    Public Function Ctl(ByVal target As Object, ByVal name As String) As Control
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim p As PropertyInfo = target.GetType().GetProperty(name, flags)
        If p IsNot Nothing Then Return CType(p.GetValue(target, Nothing), Control)
        Return CType(target.GetType().GetField(name, flags).GetValue(target), Control)
    End Function

    Public Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    ''' <summary>
    ''' A tap on a category of the order screen, once its first activation has loaded them: its dishes show.
    ''' </summary>
    Public Sub TapCategory(ByVal f As FormComanda, ByVal idCategoria As Integer)
        Dim grid As Resco.Controls.SmartGrid.SmartGrid = CType(Ctl(f, "grdCategorie"), Resco.Controls.SmartGrid.SmartGrid)
        WaitUntil(Function() grid.Rows.Count > 0, 10)
        For r As Integer = 0 To grid.Rows.Count - 1
            For c As Integer = 0 To grid.Columns.Count - 1
                Dim d As Object = grid.Cells(r, c).Data
                If d IsNot Nothing AndAlso CInt(d.GetType().GetField("Id").GetValue(d)) = idCategoria Then
                    grid.ActivateCell(r, c)
                    CallPrivate(f, "grdCategorie_CellClick", grid, New Resco.Controls.SmartGrid.CellEventArgs(grid.SelectedCell))
                    Return
                End If
            Next
        Next
        Throw New InvalidOperationException("category " & idCategoria & " not shown")
    End Sub

    ''' <summary>A tap on a control: its Click event with the handlers the screen joined.</summary>
    Public Sub Tap(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {EventArgs.Empty})
    End Sub

    Public Function OpenForm(Of T As Form)() As T
        Return Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
    End Function

    ''' <summary>
    ''' Runs open (a screen's ShowDialog, as the workflow opens it) and, once a visible form of type T is up, script
    ''' on it from inside its message loop. Every message box shown meanwhile is answered (Yes where it asks, else
    ''' closed) and its text returned; alongside runs with the answers (the till's side, a screen opened modally by
    ''' the script). If the screen is still open after the script, it is closed.
    ''' </summary>
    Public Function Drive(Of T As Form)(ByVal open As Action, ByVal script As Action(Of T), Optional ByVal settleTicks As Integer = 5, Optional ByVal alongside As Action = Nothing) As List(Of String)
        Dim shown As New List(Of String)
        Dim failure As Exception = Nothing
        Dim started As Boolean = False
        Dim ticks As Integer = 0
        ' Mono does not fire a timer again while its tick runs: the boxes opened by the script, or by what runs alongside,
        ' are answered by a timer of their own
        Using answerer As New Timer With {.Interval = 150}, beside As New Timer With {.Interval = 150}, timer As New Timer With {.Interval = 150}
            AddHandler answerer.Tick, Sub() AnswerMessageBoxes(shown)
            AddHandler beside.Tick,
                Sub()
                    Try
                        If alongside IsNot Nothing Then alongside()
                    Catch ex As Exception
                        failure = ex
                    End Try
                End Sub
            AddHandler timer.Tick,
                Sub()
                    If started Then Return
                    Dim f As T = OpenForm(Of T)()
                    If f Is Nothing Then Return
                    ticks += 1
                    If ticks < settleTicks Then Return
                    started = True
                    timer.Stop()
                    Try
                        script(f)
                    Catch ex As Exception
                        failure = ex
                    End Try
                    If Not f.IsDisposed AndAlso f.Visible Then f.Close()
                End Sub
            answerer.Start()
            beside.Start()
            timer.Start()
            open()
            timer.Stop()
            beside.Stop()
            answerer.Stop()
        End Using
        If failure IsNot Nothing Then Throw New Exception("script failed: " & failure.Message & " (boxes: " & String.Join(" | ", shown) & ")", failure)
        If Not started Then Throw New Exception("screen never showed (boxes: " & String.Join(" | ", shown) & ")")
        Return shown
    End Function

    ' a box answered on one tick may still be listed on the next: its text is read once, the answer repeated
    Private ReadOnly answered As New HashSet(Of Form)

    Private Sub AnswerMessageBoxes(ByVal shown As List(Of String))
        For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.GetType().FullName.Contains("MessageBox")).ToList()
            Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If answered.Add(box) Then shown.Add(If(text IsNot Nothing, CStr(text.GetValue(box)), box.Text))
            Dim yes As Button = AllControls(box).OfType(Of Button)().FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes OrElse b.Text.Replace("&", "") = "Yes")
            If yes IsNot Nothing Then
                yes.PerformClick()
            Else
                box.Close()
            End If
        Next
    End Sub

    Private Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Dim list As New List(Of Control)
        For Each child As Control In c.Controls
            list.Add(child)
            list.AddRange(AllControls(child))
        Next
        Return list
    End Function

End Module
