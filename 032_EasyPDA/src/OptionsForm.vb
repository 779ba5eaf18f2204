' Lets the user of the handheld view, edit and store device settings, and check whether the
' network and the server can be reached. The constructor backs up the local database, fills the
' text fields through LoadSettings and the option grid through LoadGridImpostazioniPalmare, starts
' the signal monitor with the stored thresholds and lists the MAC addresses. Text-field settings
' are written only by SaveSettings. SaveSettings runs when the form closes, before the connection
' test and before the ping test. Grid settings are written one at a time, as each cell edit ends.
' The order of the grid rows is shared state: AfterCustomEdit maps a row index to a settings key,
' so the two lists must stay aligned.
#Region "Imports Optionistici"

Imports Due.Windows.Forms
Imports Due.Utils
Imports Due.Data
Imports EasyPDA_License.Due.EasyPDA
Imports EasyPDA_Utils.Due_CryptoUtils
Imports EasyPDA_Settings
Imports EasyPDA_Settings.SettingsHandler
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlClient

#End Region

'''<summary>
'''Gestisce le impostazioni di easyPda immagazzinandole e recuperandole dal registro.
'''Inoltre Permette modificare e testare il funzionamento della rete WiFi del palmare
'''</summary>
'''<remarks></remarks>
Public Class OptionsForm
    ''' <summary>
    ''' One logger shared by every instance of the form. Each handler writes its caught exceptions
    ''' here, prefixed with the handler's name.
    ''' </summary>
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(OptionsForm))
    Private collIdCoperti As New Collection
    Private idCopertoPredefinito As Integer

#Region " Window Activate "

    ''' <summary>
    ''' Full screen is applied again on every activation, and below on every click on the form
    ''' surface, not only once at start-up.
    ''' </summary>
    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    ''' <summary>
    ''' Sevendo architettura distribuita easyPda, su ogni palmare scrivo mac address, cosicchè posso cercare per
    ''' macaddress la rete wifi e instaurare la connessione
    ''' </summary>
    Private Sub LoadMacAddresses()
        ' Rebuilds lstMac's text from scratch with one physical address per line, each followed by
        ' a newline. For example, two adapters give two lines plus a trailing newline. An
        ' interface is skipped when it is Nothing, has no physical address, or has an empty
        ' address string.
        Try
            'destroy mac address list before loading
            lstMac.Text = String.Empty

            'load all available networks
            Dim nics As Collections.Generic.List(Of OpenNETCF.Net.NetworkInformation.INetworkInterface) = EasyPDA_NET.Due.NET.Due_NetUtils.AvailableNetworkInterfaces
            ' A Nothing list ends the method after a warning log and a message box. An empty list
            ' just leaves lstMac blank.
            If nics Is Nothing Then
                _log.Warn("LoadMacAddresses: Nessuna interfaccia di rete trovata")
                MessageBox.Show("Nessuna interfaccia di rete trovata", "Errore rete")
                Exit Sub
            End If

            Dim mac As String
            For Each nic As OpenNETCF.Net.NetworkInformation.INetworkInterface In nics
                If Not nic Is Nothing Then
                    If Not nic.GetPhysicalAddress Is Nothing Then
                        mac = nic.GetPhysicalAddress.ToString
                        If Due.Utils.Due_StringUtils.HasContent(mac) Then
                            lstMac.Text = lstMac.Text + mac + Due_StringUtils.ReturnNewLine
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' The failure is logged in full and shown in readable form. Any lines already added to
            ' lstMac before the error stay there.
            _log.Error("LoadMacAddresses: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "Errore rete")
        End Try
    End Sub

    Private Sub OptionsForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' On exit, text-field settings are saved only here. Both signal thresholds must pass
        ' IsNumeric; otherwise the close is cancelled and nothing is saved, so the user stays on
        ' the form to correct them. The other fields are saved without checks.
        Try
            If Not IsNumeric(txtSogliaBlocco.Text) Or Not IsNumeric(txtSogliaAttenzione.Text) Then
                MsgBox("Inserire dei valori corretti per le soglie del segnale di rete.", 48, "easyPDA")
                e.Cancel = True
                Exit Sub
            End If

            'salva impostazioni
            SaveSettings()

        Catch ex As Exception
            ' SaveSettings catches its own errors, so this catch only sees failures from the check
            ' or the message box, and it does not cancel the close.
            _log.Error("OptionsForm_Closing: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub SaveSettings()
        ' Writes every text-field value to the settings store. Grid options are not written here;
        ' grdOpzioni_AfterCustomEdit saves each one as soon as its cell is edited. An exception
        ' stops the remaining writes and is only logged, so the keys after the failing one keep
        ' their old values.
        Try
            SettingsHandler.Settings.SetValue("UserNameServer", Username.Text)
            ' Both passwords are stored encrypted with the shared key from Due_CryptoUtils.
            ' LoadSettings decrypts them with the same key, so the two sides must stay in step.
            SettingsHandler.Settings.SetValue("pwdDati", EnCryptEx(pwdDati.Text, EasyPDA_Utils.Due_CryptoUtils.key))
            SettingsHandler.Settings.SetValue("DBName", DBName.Text)
            SettingsHandler.Settings.SetValue("PortNumber", DbPort.Text)
            SettingsHandler.Settings.SetValue("pwdStampa", EnCryptEx(pwdStampa.Text, EasyPDA_Utils.Due_CryptoUtils.key))
            SettingsHandler.Settings.SetValue("IpAddress", txtServer.Text)
            SettingsHandler.Settings.SetValue("NomePalmare", Palmare.Text)
            SettingsHandler.Settings.SetValue("sogliaSegnale_Attenzione", txtSogliaAttenzione.Text)
            SettingsHandler.Settings.SetValue("sogliaSegnale_Blocco", txtSogliaBlocco.Text)
            ' IIf gives "1" when checked and "0" otherwise. LoadSettings reads this back by
            ' converting it to Integer and comparing with 1.
            SettingsHandler.Settings.SetValue("InserimentoCodicePredefinito", IIf(chkRicercaCodicePredefinita.Checked = True, "1", "0"))
            SettingsHandler.Settings.SetValue("IpServerPing", txtIPServerPing.Text)
            SettingsHandler.Settings.SetValue("NomeReteWifiPreferita", txtNomeWifi.Text)
        Catch ex As Exception
            _log.Error("SaveSettings: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub LoadSettings()
        Try

            Username.Text = SettingsHandler.Settings.GetString("UserNameServer")
            ' Decrypted with the same key SaveSettings uses to encrypt.
            pwdDati.Text = DeCryptEx(SettingsHandler.Settings.GetString("pwdDati"), EasyPDA_Utils.Due_CryptoUtils.key)
            pwdStampa.Text = DeCryptEx(SettingsHandler.Settings.GetString("pwdStampa"), EasyPDA_Utils.Due_CryptoUtils.key)
            DBName.Text = SettingsHandler.Settings.GetString("DBName")
            DbPort.Text = SettingsHandler.Settings.GetString("PortNumber")
            Palmare.Text = SettingsHandler.Settings.GetString("NomePalmare")

            Dim sServerIp As String = SettingsHandler.Settings.GetString("IpAddress")
            ' An IpAddress equal to EmptyAddress is replaced by an address taken from the registry
            ' partnership data. If that lookup also fails, GetDefaultAddress returns EmptyAddress
            ' again and that value is shown.
            If sServerIp = EasyPDAGlobal.ConstValues.EmptyAddress Then
                sServerIp = GetDefaultAddress()
            End If
            ' A failure here is logged on its own, so the fields below are still loaded instead of
            ' jumping to the outer catch.
            Try
                txtServer.Text = sServerIp.ToString
            Catch ex As Exception
                _log.Error("LoadSettings. Indirizzo IP non valido: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            End Try

            Dim valoreCodRic As String
            valoreCodRic = SettingsHandler.Settings.GetString("InserimentoCodicePredefinito")
            ' The box is checked only for a numeric value that converts to exactly 1. "0", an
            ' empty string or any non-numeric text leaves it unchecked.
            If IsNumeric(valoreCodRic) Then
                If CType(valoreCodRic, Integer) = 1 Then
                    chkRicercaCodicePredefinita.Checked = True
                Else
                    chkRicercaCodicePredefinita.Checked = False
                End If
            Else
                chkRicercaCodicePredefinita.Checked = False
            End If

            txtSogliaAttenzione.Text = SettingsHandler.Settings.GetString("sogliaSegnale_Attenzione")
            txtSogliaBlocco.Text = SettingsHandler.Settings.GetString("sogliaSegnale_Blocco")
            txtIPServerPing.Text = SettingsHandler.Settings.GetString("IpServerPing")

            ' When no ping address is stored and a current interface exists, the field is
            ' prefilled with the device's own current IP address. That value is stored only when
            ' SaveSettings runs later.
            If txtIPServerPing.Text = "" And Not EasyPDA_NET.Due.NET.Due_NetUtils.CurrentNetworkInterface Is Nothing Then
                txtIPServerPing.Text = EasyPDA_NET.Due.NET.Due_NetUtils.CurrentNetworkInterface.CurrentIpAddress.ToString
            End If

            txtNomeWifi.Text = SettingsHandler.Settings.GetString("NomeReteWifiPreferita")
        Catch ex As Exception
            ' An exception here stops loading, so the fields after the failing one keep their
            ' designer values.
            _log.Error("LoadSettings: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Function GetDefaultAddress() As String
        ' Reads the index of the current partnership from the PCur value. A PCur of 0 returns
        ' EmptyAddress without any further lookup.
        Dim nDefConn As Integer = EasyPDA_Utils.Registry.GetInt(EasyPDA_Utils.Registry.RootKey.HKeyLocalMachine, "Software\Microsoft\Windows CE Services\Partners", "PCur")
        If nDefConn = 0 Then Return EasyPDAGlobal.ConstValues.EmptyAddress

        ' Builds the subkey name from the index: PCur = 2 gives "Software\Microsoft\Windows CE
        ' Services\Partners\P2". It then reads the partner host name PName from that subkey. An
        ' empty name gives EmptyAddress; otherwise the name is resolved through DNS.
        Dim sValore As String = EasyPDA_Utils.Registry.GetString(EasyPDA_Utils.Registry.RootKey.HKeyLocalMachine, String.Format("{0}\P{1}", "Software\Microsoft\Windows CE Services\Partners", nDefConn), "PName")
        If sValore = "" Then Return EasyPDAGlobal.ConstValues.EmptyAddress
        Return GetHostAddress(sValore)
    End Function

    Private Function GetHostAddress(ByVal host As String) As String
        ' Returns the first address DNS gives for the host, or EmptyAddress when resolution
        ' throws. An empty AddressList makes AddressList(0) throw, and that is caught the same
        ' way, so callers never receive an exception from here.
        Dim value As String = EasyPDAGlobal.ConstValues.EmptyAddress
        Try
            Dim hEntry As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(host)
            If Not hEntry Is Nothing Then
                value = hEntry.AddressList(0).ToString()
            End If
        Catch ex As Exception
            _log.Error("getHostAddress. Could not resolve host: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
        Return value
    End Function

    Private Sub cmdTestConnessione_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTestConnessione.Click
        ' Saves first, so the typed values are stored even when the test fails. The connection
        ' string is built from the server, the database name passed through GetVelroVelDbName, the
        ' user and the data password, all as typed. The Using block disposes the connection
        ' whether Open succeeds or throws.
        Try
            SaveSettings()
            Using test As SqlConnection = CType(Due_DbUtils.GetNewConnection(Due_DbUtils.GetNewSqlConnectionString(txtServer.Text, Due_DbUtils.GetVelroVelDbName(DBName.Text), Username.Text, pwdDati.Text, 5), Due_DbConnectionTypeAliases.SqlServer), SqlConnection)
                test.Open()
                ' Open throws on failure, so failures normally end in the catch below; this state
                ' check covers an Open that returns without reaching Open. Style 64 is the
                ' information icon and 16 the critical icon.
                If test.State = ConnectionState.Open Then
                    MsgBox("Connessione stabilita verso il server.", 64, "Info")
                Else
                    MsgBox("Errore di connessione.", 16, "Info")
                End If
            End Using

        Catch ex As Exception
            ' The readable message is shown first. When there is an inner exception, it is also
            ' logged, and its message appears in a second box.
            _log.Error("cmdTestConnessione_Click: " & ex.ToString, ex)
            MsgBox("Errore di connessione al server." & Due_ReflectionUtils.GetReadableMessage(ex), 16, "Errore")
            If Not ex.InnerException Is Nothing Then
                _log.Error("cmdTestConnessione_Click - Details: " & ex.InnerException.ToString, ex)
                MsgBox("Dettagli errore: " & ex.InnerException.Message, 16, "Errore")
            End If
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
        ' BackupLocalDatabase runs before any setting is read, and a failure there skips all the
        ' loading below. Settings are loaded before the grid and the monitor. Any exception is
        ' logged, the full text is shown, and the form is closed.
        Try
            EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.BackupLocalDatabase()
            LoadSettings()
            LoadGridImpostazioniPalmare()
            grdOpzioni.Visible = True

            ' The monitor takes its thresholds from the stored settings, not from the text boxes.
            ' ToInt32NotNullable is given 0 here, so a stored "abc" gives WarningLevel 0.
            CurrentNetworkInterfaceMonitor.WarningLevel = Due_MathUtils.ToInt32NotNullable(EasyPDA_Settings.SettingsHandler.Settings.GetString("sogliaSegnale_Attenzione"), 0)
            CurrentNetworkInterfaceMonitor.ErrorLevel = Due_MathUtils.ToInt32NotNullable(EasyPDA_Settings.SettingsHandler.Settings.GetString("sogliaSegnale_Blocco"), 0)
            ' Start is called after both levels are set, so the monitor begins with the stored
            ' thresholds. This form never passes later edits of the threshold text boxes to the
            ' monitor.
            CurrentNetworkInterfaceMonitor.Start()
            LoadMacAddresses()
            ' Loading finishes by selecting the first tab, so the form opens on it.
            TabControl1.SelectedIndex = 0
        Catch ex As Exception
            _log.Error("OptionsForm_Load: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MsgBox(ex.ToString)
            Me.Close()
        End Try
    End Sub

    Private Sub cmdImpostaRete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImpostaRete1.Click
        Try
            ' Runs the network setup for the current interface only when one exists. With no
            ' interface, the click does nothing.
            If Not EasyPDA_NET.Due.NET.Due_NetUtils.CurrentNetworkInterface Is Nothing Then
                EasyPDA_NET.Due.NET.Due_NetUtils.Setup(EasyPDA_NET.Due.NET.Due_NetUtils.CurrentNetworkInterface)
            End If
        Catch ex As Exception
            _log.Error("cmdImpostaRete_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MsgBox(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    Private Sub LoadGridImpostazioniPalmare()
        ' Builds a two-column grid (label and value) with one row per option, 34 rows in all. Each
        ' value is read from settings; when it is empty, a display default is shown instead. For
        ' example, an empty AltezzaRigaCategoria shows "40". The default is not written back, so
        ' the stored key stays empty until that cell is edited. Layout is suspended while the rows
        ' are added.
        Try

            'SUSPEND grid when filling
            grdOpzioni.SuspendLayout()

            ' Creates the two columns before any row is added. Their widths and edit mode are set
            ' after the rows, at the end.
            Due_RescoGridUtils.CreateColumns(grdOpzioni, 2, False, Resco.Controls.SmartGrid.Alignment.MiddleLeft, 0)

            Dim sTemp() As String = New String(2) {}
            Dim rTemp As Resco.Controls.SmartGrid.Row = Nothing

            ' Row order is a contract. grdOpzioni_AfterCustomEdit maps RowIndex 0 to
            ' AltezzaRigaCategoria, 1 to AltezzaRigaPietanza, and so on up to 33. Adding, removing
            ' or moving a row here needs the same change in its Select Case.
            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Altezza pulsanti categorie"
            sTemp(1) = SettingsHandler.Settings.GetString("AltezzaRigaCategoria")
            If sTemp(1) = "" Then sTemp(1) = "40"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Altezza pulsanti pietanze"
            sTemp(1) = SettingsHandler.Settings.GetString("AltezzaRigaPietanza")
            If sTemp(1) = "" Then sTemp(1) = "30"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Altezza pulsantiera categorie"
            sTemp(1) = SettingsHandler.Settings.GetString("AltezzaGrigliaCategoria")
            If sTemp(1) = "" Then sTemp(1) = "80"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Numero colonne pulsantiera categorie"
            sTemp(1) = SettingsHandler.Settings.GetString("numeroColonneCategorie")
            If sTemp(1) = "" Then sTemp(1) = "8"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Numero colonne pulsantiera pietanze"
            sTemp(1) = SettingsHandler.Settings.GetString("numeroColonnePietanze")
            If sTemp(1) = "" Then sTemp(1) = "2"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            ' Row 5 is the first of the rows whose edits AfterCustomEdit limits to the exact
            ' strings "0" or "1". The others are rows 8, 9, 10, 12, 13 and 14.
            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Attiva inserimento diretto al tocco della pietanza"
            sTemp(1) = SettingsHandler.Settings.GetString("insertDirettoPietanze")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Dimensione carattere categorie"
            sTemp(1) = SettingsHandler.Settings.GetString("AltezzaFontCategorie")
            If sTemp(1) = "" Then sTemp(1) = "8"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Dimensione carattere pietanze"
            sTemp(1) = SettingsHandler.Settings.GetString("AltezzaFontPietanze")
            If sTemp(1) = "" Then sTemp(1) = "10"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Attiva ricezione messaggi"
            sTemp(1) = SettingsHandler.Settings.GetString("AttivaTimerMessaggi")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Recupera stato tavoli al cambio sala"
            sTemp(1) = SettingsHandler.Settings.GetString("RecuperoAutomaticoStatoTavoli")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Recupera prenotazioni assieme allo stato tavoli"
            sTemp(1) = SettingsHandler.Settings.GetString("RecuperoPrenotazioni")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            ' Row 11. For this row AfterCustomEdit only requires numeric text.
            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Timeout ping server (>=2)"
            sTemp(1) = SettingsHandler.Settings.GetString("PingTimeout")
            If sTemp(1) = "" Then sTemp(1) = "5"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Visualizza riepilogo prima della stampa"
            sTemp(1) = SettingsHandler.Settings.GetString("VisualizzaRiepilogoComandaBeforeStampa")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Chiudi inserimento coperti premendo '+'"
            sTemp(1) = SettingsHandler.Settings.GetString("ChiudiFormCopertiDopoInserimento")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Visualizza info tavoli alla selezione del tavolo"
            sTemp(1) = SettingsHandler.Settings.GetString("VisualizzaInfoTavoloOnClick")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Numero colonne pulsanti tavoli"
            sTemp(1) = SettingsHandler.Settings.GetString("numeroColonneTavoli")
            If sTemp(1) = "" Then sTemp(1) = "7"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Altezza pulsanti tavoli"
            sTemp(1) = SettingsHandler.Settings.GetString("AltezzaRigaTavoli")
            If sTemp(1) = "" Then sTemp(1) = "30"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            ' Row 17. From here to the end, AfterCustomEdit checks edits only for numeric text,
            ' never for "0" or "1".
            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Ipaq - Secondi Ritardo Riavvio Automatico Wifi"
            sTemp(1) = SettingsHandler.Settings.GetString("SecondiRiavvioAutomaticoWifi")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Ipaq - Secondi Ritardo Test Wifi dopo Riarmo"
            sTemp(1) = SettingsHandler.Settings.GetString("SecondiRiavvioTestWifiDopoRiarmo")
            If sTemp(1) = "" Then sTemp(1) = "5"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Non Mostrare comanda all'apertura tavolo"
            sTemp(1) = SettingsHandler.Settings.GetString("NonMostrareDettaglioComanda")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Accesso rapido"
            sTemp(1) = SettingsHandler.Settings.GetString("AccessoRapido")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Attiva Screen Saver dopo Stampa"
            sTemp(1) = SettingsHandler.Settings.GetString("AttivaScreenSaver")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)

            ' Row 22, one of the few options shown as "1" when unset; the others are rows 23, 24
            ' and 26.
            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Abilita Controllo Esito Stampa"
            sTemp(1) = SettingsHandler.Settings.GetString("CheckEsitoStampa")
            If sTemp(1) = "" Then sTemp(1) = "1"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Ipaq - Abilita accensione/spegnimento radio"
            sTemp(1) = SettingsHandler.Settings.GetString("EnableManualWifiConnection")
            If sTemp(1) = "" Then sTemp(1) = "1"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Abilita compattazione database"
            sTemp(1) = SettingsHandler.Settings.GetString("EnableLocalDbCompact")
            If sTemp(1) = "" Then sTemp(1) = "1"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Numero massimo fallimenti ping (>=2)"
            sTemp(1) = SettingsHandler.Settings.GetString("PingMaxFail")
            If sTemp(1) = "" Then sTemp(1) = "5"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Verifica copertura prima di entrare nel tavolo"
            sTemp(1) = SettingsHandler.Settings.GetString("CheckConnectionBeforeEnteringTable")
            If sTemp(1) = "" Then sTemp(1) = "1"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            ' Row 27 has the largest display default, "180".
            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Tempo (sec) massimo di inattività connessioni dati"
            sTemp(1) = SettingsHandler.Settings.GetString("DbConnectionMaxInactivityTime")
            If sTemp(1) = "" Then sTemp(1) = "180"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Lancia Stampa Comanda prima della  Stampa Documento"
            sTemp(1) = SettingsHandler.Settings.GetString("PrintOrderBeforePrintDocument")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Cancella la ricerca Pietanza dopo inserimento"
            sTemp(1) = SettingsHandler.Settings.GetString("ClearRicercaPietanze")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Larghezza Tasto Sala"
            sTemp(1) = SettingsHandler.Settings.GetString("LarghezzaTastoSala")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Larghezza Tasto Pietanza"
            sTemp(1) = SettingsHandler.Settings.GetString("LarghezzaTastoPietanza")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Larghezza Tasto Tavoli"
            sTemp(1) = SettingsHandler.Settings.GetString("LarghezzaTastoTavoli")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            ' Row 33 is the last row; its index is the highest case in AfterCustomEdit.
            rTemp = New Resco.Controls.SmartGrid.Row
            sTemp = New String(1) {}
            sTemp(0) = "Inverti l'ordine di invio della comanda a server"
            sTemp(1) = SettingsHandler.Settings.GetString("InvertiOrdineInvioComanda")
            If sTemp(1) = "" Then sTemp(1) = "0"
            rTemp.StringData = sTemp
            grdOpzioni.Rows.Add(rTemp)
            rTemp = Nothing

            grdOpzioni.FullRowSelect = True
            ' Column 0 takes 80% and column 1 takes 20% of the grid width. For example, a
            ' 240-pixel grid gives widths of 192 and 48.
            grdOpzioni.Columns.Item(0).Width = Due_MathUtils.ToInt32NotNullable((grdOpzioni.Width * 80) / 100, 100)
            grdOpzioni.Columns.Item(1).Width = Due_MathUtils.ToInt32NotNullable((grdOpzioni.Width * 20) / 100, 20)
            ' Value cells stay in edit mode at all times. grdOpzioni_CellClick relies on the edit
            ' mode to decide whether to show the input panel.
            grdOpzioni.Columns.Item(1).EditMode = Resco.Controls.SmartGrid.EditMode.AlwaysOn
            grdOpzioni.Columns.Item(1).CellEdit = Resco.Controls.SmartGrid.CellEditType.Default
            'RESUME grid when done
            grdOpzioni.ResumeLayout()

        Catch ex As Exception
            ' A failure is only logged. Rows added before it stay in the grid.
            _log.Error("LoadGridImpostazioniPalmare: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub grdOpzioni_AfterCustomEdit(ByVal sender As System.Object, ByVal e As Resco.Controls.SmartGrid.CustomEditEventArgs) Handles grdOpzioni.AfterCustomEdit
        ' Saves one grid option as soon as its edit ends, keyed by the row index in the order
        ' LoadGridImpostazioniPalmare built. Non-numeric text cancels the edit for every row, so
        ' "abc" is refused before the Select Case is reached.
        Try
            If Not IsNumeric(e.Control.Text) Then
                MsgBox("Il valore deve essere numerico", 64)
                e.Cancel = True
                Exit Sub
            End If

            ' An index outside 0 to 33 matches no case and stores nothing.
            Select Case e.Cell.RowIndex
                Case 0
                    SettingsHandler.Settings.SetValue("AltezzaRigaCategoria", e.Control.Text)
                Case 1
                    SettingsHandler.Settings.SetValue("AltezzaRigaPietanza", e.Control.Text)
                Case 2
                    SettingsHandler.Settings.SetValue("AltezzaGrigliaCategoria", e.Control.Text)
                Case 3
                    SettingsHandler.Settings.SetValue("numeroColonneCategorie", e.Control.Text)
                Case 4
                    SettingsHandler.Settings.SetValue("numeroColonnePietanze", e.Control.Text)
                ' For this row and rows 8, 9, 10, 12, 13 and 14, the text must also be exactly "0"
                ' or "1". The comparison is on the string, so text such as "1.0" or "01" passes
                ' IsNumeric but is still refused.
                Case 5
                    If e.Control.Text <> "0" And e.Control.Text <> "1" Then
                        MsgBox("Il valore deve essere 0 o 1", 64)
                        e.Cancel = True
                    Else
                        SettingsHandler.Settings.SetValue("insertDirettoPietanze", e.Control.Text)
                    End If
                Case 6
                    SettingsHandler.Settings.SetValue("AltezzaFontCategorie", e.Control.Text)
                Case 7
                    SettingsHandler.Settings.SetValue("AltezzaFontPietanze", e.Control.Text)
                Case 8
                    If e.Control.Text <> "0" And e.Control.Text <> "1" Then
                        MsgBox("Il valore deve essere 0 o 1", 64)
                        e.Cancel = True
                    Else
                        SettingsHandler.Settings.SetValue("AttivaTimerMessaggi", e.Control.Text)
                    End If
                Case 9
                    If e.Control.Text <> "0" And e.Control.Text <> "1" Then
                        MsgBox("Il valore deve essere 0 o 1", 64)
                        e.Cancel = True
                    Else
                        SettingsHandler.Settings.SetValue("RecuperoAutomaticoStatoTavoli", e.Control.Text)
                    End If
                Case 10
                    If e.Control.Text <> "0" And e.Control.Text <> "1" Then
                        MsgBox("Il valore deve essere 0 o 1", 64)
                        e.Cancel = True
                    Else
                        SettingsHandler.Settings.SetValue("RecuperoPrenotazioni", e.Control.Text)
                    End If
                Case 11
                    SettingsHandler.Settings.SetValue("PingTimeout", e.Control.Text)
                Case 12
                    If e.Control.Text <> "0" And e.Control.Text <> "1" Then
                        MsgBox("Il valore deve essere 0 o 1", 64)
                        e.Cancel = True
                    Else
                        SettingsHandler.Settings.SetValue("VisualizzaRiepilogoComandaBeforeStampa", e.Control.Text)
                    End If
                Case 13
                    If e.Control.Text <> "0" And e.Control.Text <> "1" Then
                        MsgBox("Il valore deve essere 0 o 1", 64)
                        e.Cancel = True
                    Else
                        SettingsHandler.Settings.SetValue("ChiudiFormCopertiDopoInserimento", e.Control.Text)
                    End If
                Case 14
                    If e.Control.Text <> "0" And e.Control.Text <> "1" Then
                        MsgBox("Il valore deve essere 0 o 1", 64)
                        e.Cancel = True
                    Else
                        SettingsHandler.Settings.SetValue("VisualizzaInfoTavoloOnClick", e.Control.Text)
                    End If
                ' Rows 15 and above store any numeric text as typed, with no range check.
                Case 15
                    SettingsHandler.Settings.SetValue("numeroColonneTavoli", e.Control.Text)
                Case 16
                    SettingsHandler.Settings.SetValue("AltezzaRigaTavoli", e.Control.Text)
                Case 17
                    SettingsHandler.Settings.SetValue("SecondiRiavvioAutomaticoWifi", e.Control.Text)
                Case 18
                    SettingsHandler.Settings.SetValue("SecondiRiavvioTestWifiDopoRiarmo", e.Control.Text)
                Case 19
                    SettingsHandler.Settings.SetValue("NonMostrareDettaglioComanda", e.Control.Text)
                Case 20
                    SettingsHandler.Settings.SetValue("AccessoRapido", e.Control.Text)
                Case 21
                    SettingsHandler.Settings.SetValue("AttivaScreenSaver", e.Control.Text)
                Case 22
                    SettingsHandler.Settings.SetValue("CheckEsitoStampa", e.Control.Text)
                Case 23
                    SettingsHandler.Settings.SetValue("EnableManualWifiConnection", e.Control.Text)
                Case 24
                    SettingsHandler.Settings.SetValue("EnableLocalDbCompact", e.Control.Text)
                Case 25
                    SettingsHandler.Settings.SetValue("PingMaxFail", e.Control.Text)
                Case 26
                    SettingsHandler.Settings.SetValue("CheckConnectionBeforeEnteringTable", e.Control.Text)
                Case 27
                    SettingsHandler.Settings.SetValue("DbConnectionMaxInactivityTime", e.Control.Text)
                Case 28
                    SettingsHandler.Settings.SetValue("PrintOrderBeforePrintDocument", e.Control.Text)
                Case 29
                    SettingsHandler.Settings.SetValue("ClearRicercaPietanze", e.Control.Text)
                Case 30
                    SettingsHandler.Settings.SetValue("LarghezzaTastoSala", e.Control.Text)
                Case 31
                    SettingsHandler.Settings.SetValue("LarghezzaTastoPietanza", e.Control.Text)
                Case 32
                    SettingsHandler.Settings.SetValue("LarghezzaTastoTavoli", e.Control.Text)
                Case 33
                    SettingsHandler.Settings.SetValue("InvertiOrdineInvioComanda", e.Control.Text)
            End Select
        Catch ex As Exception
            _log.Error("AfterCustomEdit: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Sub

    Private Sub CmdRecuperaDatabase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRecuperaDatabase.Click
        ' Style 36 combines Yes/No buttons with the question icon, and 6 is the value MsgBox
        ' returns for Yes, so the restore runs only after a Yes. RestoreLocalDatabase reports
        ' success through its Boolean result. An exception is only logged and the user gets no
        ' message.
        Try
            If MsgBox("Recuperare i dati dalla copia di salvataggio?", 36) = 6 Then
                If EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.RestoreLocalDatabase() Then
                    MsgBox("Dati recuperati con successo", 48)
                Else
                    MsgBox("Errore durante il recupero dei dati", 16)
                End If
            End If
        Catch ex As Exception
            _log.Error("CmdRecuperaDatabase_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

#End Region

#Region " Input Panel Show / Hide "

#Region " Got textfield focus "

    ''' <summary>
    ''' Every text field shows the soft input panel on GotFocus and hides it on LostFocus. A new
    ''' text field needs both handlers to behave the same way.
    ''' </summary>
    Private Sub txtServer_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtServer.GotFocus
        ShowInputPanel(True)
    End Sub

    Private Sub DBName_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DBName.GotFocus
        ShowInputPanel(True)
    End Sub

    Private Sub DbPort_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DbPort.GotFocus
        ShowInputPanel(True)
    End Sub

    Private Sub Username_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Username.GotFocus
        ShowInputPanel(True)
    End Sub

    Private Sub pwdDati_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles pwdDati.GotFocus
        ShowInputPanel(True)
    End Sub

    Private Sub pwdStampa_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles pwdStampa.GotFocus
        ShowInputPanel(True)
    End Sub

    Private Sub txtSogliaBlocco_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSogliaBlocco.GotFocus
        ShowInputPanel(True)
    End Sub

    Private Sub txtSogliaAttenzione_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSogliaAttenzione.GotFocus
        ShowInputPanel(True)
    End Sub

    Private Sub txtIPServerPing_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIPServerPing.GotFocus
        ShowInputPanel(True)
    End Sub

    Private Sub txtNomeWifi_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNomeWifi.GotFocus
        ShowInputPanel(True)
    End Sub

#End Region

#Region " Lost textfield focus "

    Private Sub txtServer_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtServer.LostFocus
        ShowInputPanel(False)
    End Sub

    Private Sub DBName_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DBName.LostFocus
        ShowInputPanel(False)
    End Sub

    Private Sub DbPort_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles DbPort.LostFocus
        ShowInputPanel(False)
    End Sub

    Private Sub Username_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Username.LostFocus
        ShowInputPanel(False)
    End Sub

    Private Sub pwdDati_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles pwdDati.LostFocus
        ShowInputPanel(False)
    End Sub

    Private Sub pwdStampa_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles pwdStampa.LostFocus
        ShowInputPanel(False)
    End Sub

    Private Sub txtSogliaBlocco_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSogliaBlocco.LostFocus
        ShowInputPanel(False)
    End Sub

    Private Sub txtSogliaAttenzione_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSogliaAttenzione.LostFocus
        ShowInputPanel(False)
    End Sub

    Private Sub txtIPServerPing_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIPServerPing.LostFocus
        ShowInputPanel(False)
    End Sub

    Private Sub txtNomeWifi_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNomeWifi.LostFocus
        ShowInputPanel(False)
    End Sub

#End Region

#Region " Input Panel Show Method "

    Private Sub ShowInputPanel(ByVal vis As Boolean)
        ' The panel is shown and hidden by toggling InputPanel1.Enabled, which raises or lowers
        ' the soft keyboard on this platform.
        InputPanel1.Enabled = vis
    End Sub

#End Region

    Private Sub CloseBTN_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CloseBTN.Click
        ' The remote connection is disposed before Close is called. It is therefore released even
        ' if OptionsForm_Closing then cancels the close because a threshold is not numeric.
        EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.DisposeRemoteConnection()

        ShowInputPanel(False)
        Me.Close()
    End Sub

    Private Sub grdOpzioni_CellClick(ByVal sender As System.Object, ByVal e As Resco.Controls.SmartGrid.CellEventArgs) Handles grdOpzioni.CellClick
        ' Only a cell already in edit mode brings up the input panel. A click on any other cell
        ' leaves the panel as it is.
        If e.Cell.IsInEditMode Then
            ShowInputPanel(True)
        End If
    End Sub

    Private Sub ServerPingBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ServerPingBTN.Click
        ' Salvo i dati e forzo il Ping di test
        Dim IpServerPingTemp As String

        ' PingServer takes no address argument, so the settings are saved first. The address shown
        ' in the result message is read back from the store after saving, not from
        ' txtIPServerPing.
        SaveSettings()
        IpServerPingTemp = SettingsHandler.Settings.GetString("IpServerPing")


        If EasyPDA_NET.Due.NET.Due_NetUtils.PingServer("ServerPingBTN_Click", True) Then
            MessageBox.Show("Ping riuscito su " & IpServerPingTemp)
        Else
            MessageBox.Show("Ping fallito su " & IpServerPingTemp)
        End If


    End Sub

#End Region
End Class
