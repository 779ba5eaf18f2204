' A login and startup screen for a handheld app, working against a local SQL Server CE database
' and a remote server. The constructor arms a timer, and its first tick checks the license,
' chooses full or demo mode and warns when the Wi-Fi access point is not the preferred one. Load
' fills the user list. A successful login writes the user's data into EasyPDAGlobal, refreshes
' categories and permissions, sets the navigation state and closes the form. Synchronization
' closes the shared local connection and runs Due_DbSynchronizer, whose events drive the progress
' bar.
Imports System.Net
Imports EasyPDA_Settings
Imports EasyPDA_Environment
Imports Due.Sys
Imports EasyPDA_License.Due.EasyPDA.License
Imports EasyPDA_NET.Due.NET
Imports Due.Utils
Imports Due.Windows.Forms
Imports log4net
Imports System.Data.SqlServerCe
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Security
Imports EasyPDA_Utils
Imports Due.CF.Components

Public Class splash
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One logger shared by every instance; each handler logs its failures here with the method
    ''' name as a prefix.
    ''' </summary>
    Private Shared _log As ILog = LogManager.GetLogger(GetType(splash))
    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive the synchronizer's events; assigning a new
    ''' instance on each run rewires those handlers to it.
    ''' </summary>
    Private WithEvents _sqlCopier As Due_DbSynchronizer
    ''' <summary>
    ''' Built in the constructor, before Load runs, because Load reads AssemblyVersion from it for
    ''' the version label.
    ''' </summary>
    Private _assemblyDescr As Due_ExecutingAssemblyDescriptor

    ''' <summary>
    ''' Every activation forces the window back to full screen, so returning from a dialog restores
    ''' the layout.
    ''' </summary>
    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
        _log.Debug(String.Format("Screen size = {0}x{1}", Screen.PrimaryScreen.WorkingArea.Width, Screen.PrimaryScreen.WorkingArea.Height))
    End Sub

    ''' <summary>
    ''' A tap anywhere on the form also reasserts full screen.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    ''' <summary>
    ''' Returns the idUtente of the row matching name and password, or 0 for no match, no local
    ''' connection or any error; callers treat only values above 0 as success. A NULL Pwd matches
    ''' only an empty password; otherwise the typed password is encrypted with the shared key and
    ''' compared as text with the stored value. The loop does not stop at a match, so when several
    ''' rows share the name the last matching row wins.
    ''' </summary>
    Public Function TestPassword(ByVal NomeUtente As String, ByVal Passwd As String) As Integer
        If Not Due_OrderManDAL.EnsureLocalDbConnection() Then
            Due_OrderManDAL.ShowNoLocalDbConnectionMessage()
            Return 0
        End If

        Try
            Using cmd As New SqlCeCommand("Select idUtente,Pwd FROM tabUtenti WHERE Nome=@Nome", Due_OrderManDAL.GlobalLocalDbConnection)
                ' A Nothing name becomes an empty string, so the parameter always carries a value.
                cmd.Parameters.AddWithValue("@Nome", If(NomeUtente, String.Empty))
                Using da As New SqlCeDataAdapter(cmd)
                    Using ds As New DataSet
                        da.Fill(ds, "Utenti")
                        Dim idUtente As Integer = 0
                        For i As Integer = 0 To ds.Tables("Utenti").Rows.Count - 1
                            If IsDBNull(ds.Tables("Utenti").Rows(i)("Pwd")) Then
                                If Passwd = "" Then
                                    idUtente = CInt(ds.Tables("Utenti").Rows(i)("idUtente"))
                                End If
                            Else
                                If Due_CryptoUtils.EnCryptEx(Passwd, Due_CryptoUtils.key) = CStr(ds.Tables("Utenti").Rows(i)("Pwd")) Then
                                    idUtente = CInt(ds.Tables("Utenti").Rows(i)("idUtente"))
                                End If
                            End If
                        Next
                        Return idUtente
                    End Using
                End Using
            End Using
        Catch ex As Exception
            ' Every failure is reported as a connection problem and yields 0, so cmdEntra_Click
            ' then also shows its "user not recognised" message.
            _log.Error("TestPassword: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show("Impossibile connettersi alla base dati.")
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Rebuilds the user list from tabUtenti, skipping idutente 0 and NULL names, sorted by name.
    ''' The optional default is written into Text even when it is not in the list. Errors are only
    ''' logged, which can leave the combo empty.
    ''' </summary>
    Private Sub PopolaComboUtenti(Optional ByVal nomeDestinatario_default As String = "")
        Try
            If Not Due_OrderManDAL.EnsureLocalDbConnection() Then
                Due_OrderManDAL.ShowNoLocalDbConnectionMessage()
                Return
            End If

            Using cmd As New SqlCeCommand("Select Nome from tabUtenti where idutente<>0 order by nome asc", Due_OrderManDAL.GlobalLocalDbConnection)
                Using da As New SqlCeDataAdapter(cmd)
                    Using ds As New DataSet
                        da.Fill(ds, "Utenti")
                        ' Clearing first keeps repeated calls, such as the reload after a sync,
                        ' from adding names twice.
                        comboUsername.Items.Clear()
                        For i As Integer = 0 To ds.Tables("Utenti").Rows.Count - 1
                            If Not IsDBNull(ds.Tables("Utenti").Rows(i)("Nome")) Then
                                comboUsername.Items.Add(ds.Tables("Utenti").Rows(i)("Nome"))
                            End If
                        Next
                        If nomeDestinatario_default <> "" Then
                            comboUsername.Text = nomeDestinatario_default
                        End If
                    End Using
                End Using
            End Using
        Catch ex As Exception
            _log.Error("PopolaComboUtenti: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Preselects the last user saved by cmdEntra_Click, then shows the version and clears the info
    ''' label. When the manual Wi-Fi setting is on, it also switches on the device radio.
    ''' </summary>
    Private Sub splash_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            PopolaComboUtenti(SettingsHandler.Settings.GetString("CurrentUser"))
            lblVersione.Text = String.Format("Versione {0} (Release {1})", "10.5.5", _assemblyDescr.AssemblyVersion)
            SetInfoGui(String.Empty)

            If SettingsHandler.Settings.GetBool("EnableManualWifiConnection") Then
                PowerState.AttivaRadioIpaq()
            End If
        Catch ex As Exception
            _log.Error("splash_Load: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause and is reached through cmdEsci_Click. Finally makes the application
    ''' exit even when the settings backup throws.
    ''' </summary>
    Private Sub MenuEsci_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            SettingsHandler.Settings.creaBackup_Settings()
        Catch ex As Exception
            _log.Error("MenuEsci_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        Finally
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Shows or hides all five command buttons together. Hiding them during login stops a second
    ''' tap from starting the sequence again.
    ''' </summary>
    Private Sub ShowAllButtons(ByVal vis As Boolean)
        cmdEsci.Visible = vis
        cmdSincronizzaDatiServer.Visible = vis
        cmdInfoLicenza.Visible = vis
        cmdImpostazioni.Visible = vis
        cmdEntra.Visible = vis
    End Sub

    ''' <summary>
    ''' The globals are set before the result is checked. After a failed login, idUtenteGlobal is 0
    ''' and nomeUtenteGlobal holds the typed name in lower case. The language lookup also runs with
    ''' id 0.
    ''' </summary>
    Private Sub cmdEntra_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEntra.Click
        Dim hostEntry As IPHostEntry
        Try
            EasyPDAGlobal.idUtenteGlobal = TestPassword(comboUsername.Text, txtPassword.Text)
            EasyPDAGlobal.idLinguaUtente = Due_OrderManDAL.GetLinguaUtente(EasyPDAGlobal.idUtenteGlobal)
            EasyPDAGlobal.nomeUtenteGlobal = LCase(comboUsername.Text)
            EasyPDAGlobal.NomePalmare = SettingsHandler.Settings.GetString("NomePalmare")

            If EasyPDAGlobal.idUtenteGlobal > 0 Then
                ShowAllButtons(False)
                ' Saved so the next Load preselects this user.
                SettingsHandler.Settings.SetValue("CurrentUser", comboUsername.Text)
                InputPanel.Enabled = False
                Due_NavigationWorkFlow.FreeMemory()

                lblAccessPointCollegato.Visible = False
                lblAccessPointCollegato.Refresh()
                Me.Refresh()

                ProgressBarWait.Visible = True
                ProgressBarWait.BringToFront()
                ProgressBarWait.Refresh()

                ' The local IP is the first address of the host entry. An empty list throws, and
                ' the outer catch handles it.
                hostEntry = Dns.GetHostEntry(Dns.GetHostName())
                ' A fresh EasyPDAGlobal is assigned before categories and permissions are loaded.
                ModWorkflow.Dati = New EasyPDAGlobal
                EasyPDAGlobal.MyLocalIP = hostEntry.AddressList(0).ToString()

                ' Categories are refreshed first, then permissions are loaded. Each step has its
                ' own catch that hides the progress bar and restores the buttons, so the user can
                ' retry without leaving the form.
                Try
                    Due_OrderManDAL.AggiornaCategorie(ProgressBarWait)
                Catch exCategorie As Exception
                    _log.Error("cmdEntra_Click: Errore durante l'aggiornamento delle categorie: " & Due_ReflectionUtils.GetExtendedDescription(exCategorie), exCategorie)
                    MessageBox.Show("Errore durante l'aggiornamento delle categorie: " & Due_ReflectionUtils.GetExtendedDescription(exCategorie))
                    ProgressBarWait.Visible = False
                    ShowAllButtons(True)
                    Return
                End Try

                Try
                    Due_PermessiHandler.Load(Due_OrderManDAL.GlobalLocalDbConnection)
                Catch exPermessi As Exception
                    _log.Error("cmdEntra_Click: Errore durante il caricamento dei permessi: " & Due_ReflectionUtils.GetExtendedDescription(exPermessi), exPermessi)
                    MessageBox.Show("Errore durante il caricamento dei permessi: " & Due_ReflectionUtils.GetExtendedDescription(exPermessi))
                    ProgressBarWait.Visible = False
                    ShowAllButtons(True)
                    Return
                End Try

                ' Instead of returning a dialog result, the form sets the workflow state that
                ' follows login and closes itself.
                Due_NavigationWorkFlow.State = Due_NavigationState.Synch
                Close()
                Return
            End If

            MessageBox.Show("Utente non riconosciuto")
        Catch ex As Exception
            MessageBox.Show("Errore imprevisto: " & Due_ReflectionUtils.GetExtendedDescription(ex))
            _log.Error("cmdEntra_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            ShowAllButtons(True)
        End Try
    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The assembly descriptor exists before InitializeComponent. The license timer is enabled only
    ''' afterwards, so the license check runs on a later tick through the message loop rather than
    ''' inside construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        _assemblyDescr = New Due_ExecutingAssemblyDescriptor(GetType(splash).Assembly)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        LicenseTimer.Enabled = True
    End Sub

#End Region

    Private Sub SetInfoGui(ByVal txt As String)
        InfoLBL.Text = txt
    End Sub

    ''' <summary>
    ''' Called from the first timer tick: it sets the window title and shows the device description.
    ''' </summary>
    Private Sub SetDeviceInfoGui()
        Text = "easyPDA 10.5.5"
        DeviceInfoLBL.Text = Due_MobileDeviceUtils.GetDeviceFullDescription
    End Sub


    ''' <summary>
    ''' When local pending orders exist, the user must confirm, because synchronizing discards them.
    ''' Disabling the form blocks input while the sync runs, and DoEvents lets that state repaint
    ''' first.
    ''' </summary>
    Private Sub cmdSincronizzaDatiServer_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSincronizzaDatiServer.Click
        Try


            Dim conta As Integer = Due_OrderManDAL.GetCountComandeSospeseLocali()

            If conta <> 0 Then
                If MsgBox("Attenzione! Ci sono comande in sospeso. La sincronizzazione eliminerà i dati. Continuare?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, Nothing) = MsgBoxResult.No Then
                    Return
                End If
            End If
            Me.Enabled = False
            Application.DoEvents()

            Dim sqlServerRemotoConnString As String = Due_OrderManDAL.GetRemoteServerConnectionString

            ' The shared local connection is closed before the synchronizer runs. Later callers
            ' such as PopolaComboUtenti reopen it through EnsureLocalDbConnection.
            If Due_OrderManDAL.GlobalLocalDbConnection.State = ConnectionState.Open Then
                Due_OrderManDAL.GlobalLocalDbConnection.Close()
            End If

            Try

                ' The EnableLocalDbCompact setting is passed straight to the synchronizer. Execute
                ' raises the Start, TableStart, TableComplete and End events handled below.
                _sqlCopier = New Due_DbSynchronizer(SettingsHandler.Settings.GetBool("EnableLocalDbCompact"), sqlServerRemotoConnString)
                _sqlCopier.Execute()

                MsgBox("Sincronizzazione completata con successo", MsgBoxStyle.Information, Nothing)

            Catch ex As Exception
                ' On a sync failure the form is re-enabled and the method exits early, skipping
                ' the user-list reload.
                _log.Error("cmdSincronizzaDatiServer_Click: StartDataPorting:" & Due_ReflectionUtils.GetReadableMessage(ex), ex)
                MsgBox("Errore durante la sincronizzazione:" & Due_ReflectionUtils.GetReadableMessage(ex), MsgBoxStyle.Critical, Nothing)
                Me.Enabled = True
                Exit Sub
            End Try
            ' The user list is reloaded because the sync may have replaced tabUtenti.
            PopolaComboUtenti(SettingsHandler.Settings.GetString("CurrentUser"))
            Me.Enabled = True
        Catch ex As Exception
            _log.Error("cmdSincronizzaDatiServer_Click: " & Due_ReflectionUtils.GetReadableMessage(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
            Me.Enabled = True
        End Try
    End Sub


    ''' <summary>
    ''' Hides the progress bar and shows the access point label again once the synchronizer reports
    ''' the end.
    ''' </summary>
    Private Sub sqlCopier_EndSincronization() Handles _sqlCopier.EndSincronization
        Try

            ProgressBarWait.Text = "Fine sincronizzazione"
            ProgressBarWait.Refresh()
            ProgressBarWait.Visible = False

            lblAccessPointCollegato.Visible = True
            Me.Refresh()

        Catch ex As Exception
            _log.Error("_sqlCopier_EndSincronization: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Updates only while Value is below Maximum. Example: Maximum is 3 after a start event for 3
    ''' tables; three completions bring Value to 3, and from then on every call is ignored, text
    ''' included. DoEvents pumps pending messages so the repaint shows before control returns to the
    ''' caller.
    ''' </summary>
    Private Sub UpdateProgressBar(ByVal Text As String, ByVal increment As Integer)

        If ProgressBarWait.Value < ProgressBarWait.Maximum Then

            ProgressBarWait.SuspendLayout()

            If increment <> 0 Then
                ProgressBarWait.Value += increment
            End If

            ProgressBarWait.Text = Text
            ProgressBarWait.ResumeLayout()
            ProgressBarWait.Refresh()
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Example: "PIZ_tabOrdiniClienti" loses "PIZ_" (removed anywhere in the name) to give
    ''' "tabOrdiniClienti", then the leading "tab" to give "OrdiniClienti", which is split into a
    ''' phrase. The "tab" check is case-sensitive, so "TabX" keeps its prefix. A null name is first
    ''' turned into an empty string.
    ''' </summary>
    Private Shared Function GetUserFriendlyTableName(ByVal src As String) As String
        Dim res As String = Due_StringUtils.ToString(src, String.Empty)
        res = res.Replace("PIZ_", String.Empty)

        If res.StartsWith("tab") Then
            res = res.Remove(0, 3)
        End If

        Return Due_StringUtils.FromCamelCasingToPhrase(res)
    End Function

    ''' <summary>
    ''' A completed table advances the bar by one step and shows its readable name.
    ''' </summary>
    Private Sub sqlCopier_SincronizationTableComplete(ByVal tableName As String) Handles _sqlCopier.SincronizationTableComplete
        Try

            UpdateProgressBar(GetUserFriendlyTableName(tableName), 1)

        Catch ex As Exception
            _log.Error("_sqlCopier_SincronizationTableComplete: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' A starting table shows its name with an increment of 0, so the bar does not move.
    ''' </summary>
    Private Sub sqlCopier_SincronizationTableStart(ByVal tableName As String) Handles _sqlCopier.SincronizationTableStart
        Try

            UpdateProgressBar(GetUserFriendlyTableName(tableName), 0)

        Catch ex As Exception
            _log.Error("_sqlCopier_SincronizationTableStart: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the bar to run from 0 to the table count, so each completed table is one step. It
    ''' also hides the access point label while the sync runs.
    ''' </summary>
    Private Sub sqlCopier_StartSincronization(ByVal tablesCount As Integer) Handles _sqlCopier.StartSincronization
        Try


            lblAccessPointCollegato.Visible = False
            lblAccessPointCollegato.Refresh()

            ProgressBarWait.SuspendLayout()
            ProgressBarWait.Minimum = 0
            ProgressBarWait.Maximum = tablesCount
            ProgressBarWait.Value = 0
            ProgressBarWait.Text = "Inizio sincronizzazione"
            ProgressBarWait.Visible = True
            ProgressBarWait.BringToFront()
            ProgressBarWait.ResumeLayout()
            ProgressBarWait.Refresh()
            Application.DoEvents()
            Me.Refresh()
            Application.DoEvents()

        Catch ex As Exception
            _log.Error("_sqlCopier_StartSincronization: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The soft input panel is enabled only while the password box has focus.
    ''' </summary>
    Private Sub txtPassword_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtPassword.GotFocus
        InputPanel.Enabled = True
    End Sub


    Private Sub txtPassword_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtPassword.LostFocus
        InputPanel.Enabled = False
    End Sub

    ''' <summary>
    ''' The options form opens only when the password dialog reports success.
    ''' </summary>
    Private Sub cmdImpostazioni_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdImpostazioni.Click
        Try

            Dim passForm As New PasswordForm
            passForm.ShowDialog()

            If passForm.PasswordResult Then
                Dim Opzioni As New OptionsForm
                Opzioni.ShowDialog()
            End If

        Catch ex As Exception
            _log.Error("cmdImpostazioni_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    Private Sub cmdEsci_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdEsci.Click
        Try
            If MsgBox("Sei sicuro di volere uscire ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                MenuEsci_Click(sender, e)
            End If
        Catch ex As Exception
            _log.Error("cmdEsci_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Filled by IsLicenzaValida on the first timer tick. It stays Nothing until then, and may stay
    ''' Nothing afterwards, and is passed as it is to the license info form.
    ''' </summary>
    Private parametriLicenza As Collection
    Private Sub cmdInfoLicenza_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdInfoLicenza.Click
        Try

            Dim frm As New frmInfoLicenza
            frm.Init(parametriLicenza)
            frm.ShowDialog()
            frm.Dispose()
            frm = Nothing

        Catch ex As Exception
            _log.Error("cmdInfoLicenza_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The check-and-disable at the top makes this a one-shot handler, so later ticks do nothing.
    ''' With no valid license, the app enters demo mode and shows every button except Entra. Exit
    ''' Try then leaves the Using block, which disposes the manager, and skips the Wi-Fi check and
    ''' the access point label.
    ''' </summary>
    Private Sub LicenseTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles LicenseTimer.Tick

        Try

            If LicenseTimer.Enabled = False Then Return
            LicenseTimer.Enabled = False

            SetDeviceInfoGui()

            Dim licenseOk As Boolean

            Using lgr As New Due_LicenseManager
                licenseOk = lgr.IsLicenzaValida(parametriLicenza)

                If licenseOk = False Then
                    Dim msg As String = "Nessuna licenza trovata. EasyPDA partirà in versione Demo."
                    _log.Warn(msg)

                    MsgBox(msg, MsgBoxStyle.Exclamation, Nothing)

                    EasyPDAGlobal.demoMode = True

                    cmdEsci.Visible = True
                    cmdSincronizzaDatiServer.Visible = True
                    cmdInfoLicenza.Visible = True
                    cmdImpostazioni.Visible = True
                    cmdEntra.Visible = False

                    Exit Try
                End If

                _log.Info("Licenza trovata")
                EasyPDAGlobal.demoMode = False

                If parametriLicenza IsNot Nothing Then
                    ' The message is built from two entries of the license collection, read by
                    ' position, and shown in the info label.
                    Dim msg As String = "Software concesso in licenza a:" & Due_StringUtils.ReturnNewLine & parametriLicenza(3) & Due_StringUtils.ReturnNewLine & parametriLicenza(11)
                    _log.Warn(msg)
                    SetInfoGui(msg)
                End If

                ShowAllButtons(True)

            End Using

            Try
                ' Runs only when a preferred network name is set. The trimmed name is compared
                ' with the current access point, ignoring case. A mismatch only warns and does not
                ' block the login.
                If SettingsHandler.Settings.GetString("NomeReteWifiPreferita").Trim <> "" AndAlso _
                    SettingsHandler.Settings.GetString("NomeReteWifiPreferita").Trim.ToLower <> Due_NetUtils.CurrentNetworkInterfaceAccessPoint.ToLower Then

                    MessageBox.Show("La rete collegata non è quella corretta per il funzionamento del programma.", "Errore rete", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
                End If
            Catch exWifi As Exception
                _log.Error("LicenseTimer_Tick: (0)" & Due_ReflectionUtils.GetReadableMessage(exWifi), exWifi)
                MessageBox.Show("Non è possibile ottenere lo stato di connessione alla rete wifi.", "Errore rete", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
            End Try

            lblAccessPointCollegato.Visible = True
            lblAccessPointCollegato.Enabled = True
            lblAccessPointCollegato.Refresh()
            Refresh()

        Catch ex As Exception
            _log.Error("LicenseTimer_Tick: " & Due_ReflectionUtils.GetReadableMessage(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "Errore inatteso")
        End Try

    End Sub

End Class
