' Lets the user pick a room and a table on the handheld, and is the hub for messages, suspended
' orders and Wi‑Fi monitoring. Rooms come from the local SQL CE database into a one-row grid, and
' tables fill a grid with numeroPulsantiTavolo buttons per row. Each button maps back to a table
' id through the flat arrays indexed row*numeroPulsantiTavolo+column. SincronizzaStatoTavoli reads
' table rows from the remote SQL Server, optionally rewrites the local copies, and rebuilds the
' "T_<id>" dictionaries that the CustomizeCell handlers turn into "C<state>" colour styles.
' Entering a table fetches its order, handles reservations and locks, broadcasts a UDP notice,
' sets the navigation state and closes the form. Timers poll messages, start the screen saver,
' watch Wi‑Fi and poll print confirmations, and AttivaRicezioneMessaggi pauses message polling
' around modal work.
Imports System.ComponentModel
Imports System.Data.SqlServerCe
Imports EasyPDA_Environment
Imports EasyPDA_NET.Due.NET
Imports EasyPDA_NET
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Utils
Imports EasyPDA_Security
Imports Resco.Controls.SmartGrid
Imports EasyPDA_BO
Imports EasyPDA_SQL
Imports log4net
Imports Due.Sys
Imports Due.Utils
Imports Due.Windows.Forms
Imports Due.CF.Components
Imports EasyPDA_Form.Due.EasyPDA.Form
Imports OpenNETCF.Net.NetworkInformation
Imports Due.CF
Imports Due.CF.Utils
Imports System.Data.SqlClient
Imports EasyPDA_Settings
Imports Due.Data


Public Class frmSelezioneTavolo
   Implements Due_IInitialize


#Region "Dichiarazioni"
    ''' <summary>
    ''' One shared logger for the class; every catch block in the form writes here, mostly with the
    ''' extended exception description.
    ''' </summary>
    Private Shared _log As ILog = LogManager.GetLogger(GetType(frmSelezioneTavolo))

    ''' <summary>
    ''' Maps a column of grdSale to its IdSala. It has 51 slots and is filled by AggiornaSale in
    ''' query order; slots past the current room count keep whatever they held before.
    ''' </summary>
    Private sale(50) As Integer
    ''' <summary>
    ''' Colour per table state, keyed "C" plus idStato, for example "C2" or "C-2". The same keys are
    ''' used as style names on both table grids.
    ''' </summary>
    Private _coloreStatiTavolo As New Dictionary(Of String, Drawing.Color)
    ''' <summary>
    ''' Maps the flat button index (row*numeroPulsantiTavolo+column) to IdTavolo for the room shown.
    ''' AggiornaTavolo clears it, so a button with no table reads 0, and ExecuteAccediAlTavolo
    ''' rejects that value.
    ''' </summary>
    Private _Tavoli(150) As Integer
    ''' <summary>
    ''' Parallel to _Tavoli. It is True when the table on that button has active sub-tables, and in
    ''' that case the sub-table selection decides which id is entered.
    ''' </summary>
    Private _sottoTavoliAttivi(150) As Boolean
    ''' <summary>
    ''' Maps a grdSottoTavoli column to the idTavolo of the master or sub-table shown there.
    ''' grdTavoli_CellClick re-creates it with 11 slots on every table click.
    ''' </summary>
    Private _sottoTavoli(10) As Integer
    ''' <summary>
    ''' Parallel to _Tavoli, holding the hasSottoTavoli flag of each listed table.
    ''' </summary>
    Private _hasSottoTavoli(150) As Boolean
    ''' <summary>
    ''' Values are the server stato, or -1 for a table with onWorking set, or -2 for one with
    ''' conConto set. An empty dictionary means no states are loaded, and several methods test Count
    ''' &gt; 0 for exactly that.
    ''' </summary>
    Private _statoTavoli As New Dictionary(Of String, Integer) 'stato di tutti i tavoli indexby T_nnn
    ''' <summary>
    ''' This dictionary and the three that follow are keyed like _statoTavoli. Only
    ''' SincronizzaStatoTavoli fills them, so before the first sync AggiornaTavolo and
    ''' RefreshInfoTavolo find no entries and fall back to grid text or zero amounts.
    ''' </summary>
    Private _descrizioneTavoli As New Dictionary(Of String, String)
    Private _importoComandaTavolo As New Dictionary(Of String, Double)
    Private _budgetMinimoTavolo As New Dictionary(Of String, Double)
    Private _totalePagamentiTavolo As New Dictionary(Of String, Double)
    ''' <summary>
    ''' Room and table picked by the last access attempt. SbloccaTavolo relies on them being set by
    ''' ExecuteAccediAlTavolo just before it is called.
    ''' </summary>
    Private _Idsala As Integer
    Private _idTavolo As Integer
    Private _waitingSyncTime As Boolean
    Private _sottoTavoliVisibili As Boolean
    Private FirstLoad As Boolean
    Private TestOrologio As Integer
    ''' <summary>
    ''' Defaults to 7, but LoadOpzioni overwrites it from numeroColonneTavoli. It is both the column
    ''' count given to grdTavoli and the stride of every flat button index, so the two must stay
    ''' equal.
    ''' </summary>
    Private numeroPulsantiTavolo As Integer = 7
    ''' <summary>
    ''' Mirrors the AttivaTimerMessaggi option. While it is False, AttivaRicezioneMessaggi and
    ''' TimerMessaggi_Tick do nothing.
    ''' </summary>
    Private _tmrMessaggiAttivo As Boolean
    ''' <summary>
    ''' When True, a room click also syncs that room, and SincronizzaStatoTavoli replaces local
    ''' PIZ_tabTavoli rows with the server rows.
    ''' </summary>
    Private _recuperoAutomaticoStatoTavoli As Boolean
    Private _recuperaPrenotazioni As Boolean
    ''' <summary>
    ''' Column index in grdSale of the last room clicked. It is saved back as the SalaDef setting,
    ''' and -1 stands for no default.
    ''' </summary>
    Private _lastSalaClicked As Integer
    ''' <summary>
    ''' Counts consecutive Wi‑Fi-down ticks of TimerOrologio. After a restart dialog it is set
    ''' negative, which lengthens the wait before the next dialog.
    ''' </summary>
    Private _cicliAttesaRiavvioWifi As Integer
    ''' <summary>
    ''' While True, TimerOrologio_Tick returns at once. It is set during the restart dialog and
    ''' after a watchdog failure.
    ''' </summary>
    Private BloccaCheckWifi As Boolean = False

#End Region

#Region " Form Code "

#Region " Sezione Inizializzazione "

    ''' <summary>
    ''' Copies options into fields. It must run before AggiornaSale, because the table column count
    ''' created there comes from numeroPulsantiTavolo.
    ''' </summary>
    Private Sub LoadOpzioni()
        numeroPulsantiTavolo = SettingsHandler.Settings.GetInt("numeroColonneTavoli")

        _tmrMessaggiAttivo = IIf(SettingsHandler.Settings.GetInt("AttivaTimerMessaggi") = 1, True, False)
        TimerMessaggi.Enabled = _tmrMessaggiAttivo

        _recuperoAutomaticoStatoTavoli = IIf(SettingsHandler.Settings.GetInt("RecuperoAutomaticoStatoTavoli") = 1, True, False)
        _recuperaPrenotazioni = IIf(SettingsHandler.Settings.GetInt("RecuperoPrenotazioni") = 1, True, False)
        ' IIf evaluates both branches, and the chosen value is converted to Integer on assignment.
        ' An empty SalaDef gives -1, and any other text must be numeric.
        _lastSalaClicked = IIf(SettingsHandler.Settings.GetString("SalaDef") = "", -1, SettingsHandler.Settings.GetString("SalaDef"))
    End Sub

    ''' <summary>
    ''' Registers one grid style per state row on both grids, with the state colour as background
    ''' and a bold 9pt serif font. Cells later look up these styles by "C&lt;state&gt;" names.
    ''' </summary>
    Private Sub CaricaColoriStatiTavolo()

        Using sdaColoriStato As New SqlCeDataAdapter("Select idStato,colore from PIZ_tabColoreStatiTavolo", Due_OrderManDAL.GlobalLocalDbConnection)
            Using dtsColoriStato As New DataSet
                sdaColoriStato.Fill(dtsColoriStato, "Colori")
                Dim keyColoreStato As String
                Dim i As Integer
                Dim stile As Style
                For i = 0 To dtsColoriStato.Tables(0).Rows.Count - 1
                    keyColoreStato = "C" & CType(dtsColoriStato.Tables(0).Rows(i)("idStato"), String)
                    ' The colour is stored as an integer and turned into a Color by
                    ' Due_ConversionUtils.ToRGB. The key built above gives, for example, "C5" for
                    ' idStato 5.
                    _coloreStatiTavolo(keyColoreStato) = Due_ConversionUtils.ToRGB(CType(dtsColoriStato.Tables(0).Rows(i)("colore"), Integer))

                    stile = New Style
                    stile.Name = keyColoreStato
                    stile.BackColor = _coloreStatiTavolo(keyColoreStato)
                    stile.Font = New Font(FontFamily.GenericSerif, 9, FontStyle.Bold)

                    grdTavoli.Styles.Add(stile)
                    grdSottoTavoli.Styles.Add(stile)

                    ' The selection fore colour is the same on every pass. It is only applied when
                    ' the colour table has at least one row.
                    grdTavoli.SelectionForeColor = Color.Gray
                    grdSottoTavoli.SelectionForeColor = Color.Gray
                Next
            End Using
        End Using


    End Sub

    ''' <summary>
    ''' Rebuilds the room grid as a single row with one column per room, and records each room's
    ''' IdSala in sale() at the same column index. It also creates the table grid columns, so
    ''' grdTavoli gets its numeroPulsantiTavolo columns here, not in AggiornaTavolo.
    ''' </summary>
    Private Sub AggiornaSale()
        With grdSale
            .SuspendLayout()
            Using dtaSale As New SqlCeDataAdapter("Select IdSala,DescrizioneSala from PIZ_TabSale where descrizionesala is not null", Due_OrderManDAL.GlobalLocalDbConnection)

                Using dtsSale As New DataSet
                    dtaSale.Fill(dtsSale, "sale")
                    ' A nonzero LarghezzaTastoSala gives fixed-width room columns, and then
                    ' LarghezzaTastoTavoli, if nonzero, sets the table column width. Otherwise
                    ' both grids get width 0, the same value passed when those settings are zero.
                    If CInt(SettingsHandler.Settings.GetString("LarghezzaTastoSala")) <> 0 Then
                        Due_RescoGridUtils.CreateColumns(grdSale, dtsSale.Tables(0).Rows.Count, True, Alignment.MiddleCenter, CInt(SettingsHandler.Settings.GetString("LarghezzaTastoSala")))
                        If CInt(SettingsHandler.Settings.GetString("LarghezzaTastoTavoli")) <> 0 _
                            Then Due_RescoGridUtils.CreateColumns(grdTavoli, numeroPulsantiTavolo, True, Alignment.MiddleCenter, CInt(SettingsHandler.Settings.GetString("LarghezzaTastoTavoli"))) _
                            Else Due_RescoGridUtils.CreateColumns(grdTavoli, numeroPulsantiTavolo, True, Alignment.MiddleCenter, 0)
                    Else
                        Due_RescoGridUtils.CreateColumns(grdSale, dtsSale.Tables(0).Rows.Count, False, Alignment.MiddleCenter, 0)
                        Due_RescoGridUtils.CreateColumns(grdTavoli, numeroPulsantiTavolo, True, Alignment.MiddleCenter, 0)
                    End If

                    .Rows.Clear()
                    ' The array is sized to the room count. With no rooms its upper bound is -1,
                    ' and the row is added with no data.
                    Dim vettDescrizioneSale(dtsSale.Tables(0).Rows.Count - 1) As String
                    Dim i As Integer
                    For i = 0 To dtsSale.Tables("Sale").Rows.Count - 1
                        vettDescrizioneSale(i) = CType(dtsSale.Tables("Sale").Rows(i)("DescrizioneSala"), String)
                        ' More than 51 rooms would index past sale(50) and throw.
                        sale(i) = CType(dtsSale.Tables("Sale").Rows(i)("IdSala"), Integer)
                    Next

                    Dim riga As New Row

                    riga.StringData = vettDescrizioneSale
                    ' The single row is as tall as the whole grid, so the room buttons fill it.
                    riga.Height = grdSale.Size.Height
                    .Rows.Add(riga)

                End Using
            End Using
            .ResumeLayout()
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Lists the master tables of a room (idTavoloMaster=-1), skipping empty descriptions and stato
    ''' 3, in ordinamentoPDA then description order. It fills numeroPulsantiTavolo cells per row.
    ''' Pass resetStatoTavoli=False to keep states that were just synced.
    ''' </summary>
    Private Sub AggiornaTavolo(ByVal IdSala As Integer, Optional ByVal resetStatoTavoli As Boolean = True)
        Dim altezzaRiga, colonna As Integer
        Dim descrizioneRegistrata As String
        Dim descrizioneTrovata As Boolean
        Dim i As Integer
        Dim visualizzaInfo As Integer = -1
        descrizioneRegistrata = ""
        descrizioneTrovata = False
        ' The default of 30 is replaced at once by AltezzaRigaTavoli.
        altezzaRiga = 30
        visualizzaInfo = CInt(SettingsHandler.Settings.GetString("VisualizzaInfoTavoloOnClick"))
        altezzaRiga = CInt(SettingsHandler.Settings.GetString("AltezzaRigaTavoli"))
        Dim riga As Row
        ' The VB upper bound makes this array one element longer than the number of columns.
        Dim vettDescrizioneTavoli(numeroPulsantiTavolo) As String
        Dim dataRowTavolo As DataRow
        Dim idTavolo As Integer
        Dim key As String
        Dim statoTavolo As Integer
        With grdTavoli
            .SuspendLayout()
            .Rows.Clear()
            Due_NavigationWorkFlow.FreeMemory()
            Using dtaTavoli As New SqlCeDataAdapter("Select importoComandaAssociata, budgetMinimo, DescrizioneTavolo,IdTavolo,SottoTavoliAttivi,hasSottoTavoli from PIZ_TabTAvoli where idTavoloMaster=-1 and IdSala=" & CStr(IdSala) & " and descrizioneTavolo<>'' and stato<> 3 order by ordinamentoPDA asc, descrizioneTavolo", Due_OrderManDAL.GlobalLocalDbConnection)
                Using dtsTavoli As New DataSet
                    dtaTavoli.Fill(dtsTavoli, "Tavoli")
                    colonna = 0
                    ' Clearing both arrays makes every button past the last table map to id 0 and
                    ' no sub-tables.
                    Array.Clear(_Tavoli, 0, _Tavoli.Length)
                    Array.Clear(_sottoTavoliAttivi, 0, _sottoTavoliAttivi.Length)
                    ' With a reset, cells are drawn with no state colour until the next sync
                    ' refills _statoTavoli.
                    If resetStatoTavoli Then
                        _statoTavoli.Clear()
                    End If
                    For i = 0 To dtsTavoli.Tables("Tavoli").Rows.Count - 1
                        dataRowTavolo = dtsTavoli.Tables("Tavoli").Rows(i)
                        idTavolo = CInt(dataRowTavolo("IdTavolo"))
                        ' Same "T_<id>" key format as all the per-table dictionaries.
                        key = String.Format("T_{0}", idTavolo)
                        descrizioneRegistrata = ""
                        descrizioneTrovata = False
                        If _descrizioneTavoli.ContainsKey(key) Then
                            descrizioneTrovata = True
                            descrizioneRegistrata = _descrizioneTavoli(key)
                        End If
                        ' The query row number i equals the flat button index, because cells fill
                        ' left to right and wrap every numeroPulsantiTavolo columns. With 7
                        ' columns, the tenth table (i=9) sits at row 1, column 2, and 1*7+2 = 9.
                        _Tavoli(i) = idTavolo
                        vettDescrizioneTavoli(colonna) = CStr(dataRowTavolo("DescrizioneTavolo"))
                        If dataRowTavolo("SottoTavoliAttivi") IsNot DBNull.Value Then
                            _sottoTavoliAttivi(i) = CBool(dataRowTavolo("SottoTavoliAttivi"))
                        Else
                            _sottoTavoliAttivi(i) = False
                        End If
                        If dataRowTavolo("hasSottoTavoli") IsNot DBNull.Value Then
                            _hasSottoTavoli(i) = CBool(dataRowTavolo("hasSottoTavoli"))
                        Else
                            _hasSottoTavoli(i) = False
                        End If
                        ' With VisualizzaInfoTavoloOnClick=1, the label is the description from
                        ' the last sync. A "#" prefix is added when the table is in state 2, 5 or
                        ' 11 and its synced order amount is below a nonzero minimum budget. For
                        ' example, budget 50 and amount 30 in state 2 turn "T1" into "#T1".
                        If visualizzaInfo = 1 Then
                            If descrizioneTrovata Then
                                vettDescrizioneTavoli(colonna) = descrizioneRegistrata
                            End If
                            'segnala i tavoli aperti che non hanno raggiunto il budget minimo
                            If (Not dataRowTavolo("importoComandaAssociata") Is DBNull.Value And Not dataRowTavolo("budgetMinimo") Is DBNull.Value) _
                                AndAlso (_budgetMinimoTavolo.ContainsKey(key) And _importoComandaTavolo.ContainsKey(key)) _
                                AndAlso (_importoComandaTavolo(key) < _budgetMinimoTavolo(key) And Not _budgetMinimoTavolo(key) = 0) _
                                AndAlso _statoTavoli.Count > 0 Then
                                statoTavolo = 0
                                statoTavolo = _statoTavoli(key)
                                If statoTavolo = 2 Or statoTavolo = 5 Or statoTavolo = 11 Then
                                    vettDescrizioneTavoli(colonna) = "#" & vettDescrizioneTavoli(colonna)
                                End If
                            End If
                        End If
                        ' When the last column is filled, the row is emitted and colonna restarts.
                        ' ReDim then allocates a new array for the next row instead of overwriting
                        ' the one just handed to the row.
                        If colonna = numeroPulsantiTavolo - 1 Then
                            riga = New Row
                            colonna = 0
                            ' A 240-pixel-wide screen uses the configured row height; any other
                            ' width doubles it.
                            If Screen.PrimaryScreen.Bounds.Width = 240 Then
                                riga.Height = altezzaRiga
                            Else
                                riga.Height = altezzaRiga * 2
                            End If
                            riga.StringData = vettDescrizioneTavoli
                            .Rows.Add(riga)
                            ReDim vettDescrizioneTavoli(numeroPulsantiTavolo)
                        Else
                            colonna += 1
                        End If
                    Next
                    ' Emits the trailing partial row. With 10 tables and 7 columns, the first row
                    ' closes at i=6 and the last 3 go here. When the count is an exact multiple of
                    ' the columns, element 0 of the fresh array is Nothing, so no empty row is
                    ' added.
                    If colonna <= numeroPulsantiTavolo - 1 And dtsTavoli.Tables("Tavoli").Rows.Count > 0 And Not vettDescrizioneTavoli(0) Is Nothing Then
                        riga = New Row
                        If Screen.PrimaryScreen.Bounds.Width = 240 Then
                            riga.Height = altezzaRiga
                        Else
                            riga.Height = altezzaRiga * 2
                        End If
                        riga.StringData = vettDescrizioneTavoli
                        .Rows.Add(riga)
                    End If
                End Using
            End Using
            ' Columns are refitted only on a full reset, so a sync-driven redraw keeps the current
            ' widths.
            If resetStatoTavoli Then
                grdTavoli.TryAdaptFittingAllColumns()
            End If
            .ResumeLayout()
        End With
    End Sub
#End Region


#Region " MenuFunzioni "

    ''' <summary>
    ''' Opens the options form only after the password dialog reports success.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuImpostazioni.Click
        'Apri form impostazione
        If Me.IsDisposed Then Exit Sub
        Try
            Dim formPwdImp As PasswordForm = New PasswordForm
            formPwdImp.ShowDialog()
            If formPwdImp.PasswordResult Then
                Dim formImpostazioni As OptionsForm = New OptionsForm
                formImpostazioni.ShowDialog()
            End If
            ' Memory is freed whether or not the options form was shown.
            Due_NavigationWorkFlow.FreeMemory()
        Catch ex As Exception
            _log.Error("MenuItem2_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Backs up the settings, then closes. Unlike cmdEsci_Click, it does not set the navigation
    ''' state to Close.
    ''' </summary>
    Private Sub MenuEsci_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuEsci.Click
        If Me.IsDisposed Then Exit Sub
        Try
            SettingsHandler.Settings.creaBackup_Settings()
            Me.Close()
        Catch ex As Exception
            _log.Error("MenuEsci_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

#End Region

#Region " Sezione Messaggi "

    ''' <summary>
    ''' Opens the new-message form for the selected room and table. It first needs the server to
    ''' answer a ping and the user to hold the table-message permission.
    ''' </summary>
    Private Sub AccediMessaggiTavolo()
        If Not Due_NetUtils.PingServer("cmdMessaggioTavolo_Click_1", True) Then
            MsgBox("Palmare non in Linea. Funzione non usabile.", MsgBoxStyle.Exclamation, "easyPDA")
            Exit Sub
        Else
            If Not Due_PermessiHandler.CanExecute(Due_Operazione.GestioneMessaggiConTavoliInGestione) Then
                MsgBox("L'utente non è autorizzato ad inviare messaggi.", MsgBoxStyle.Exclamation, "easyPDA")
                Exit Sub
            End If
        End If

        Dim InfoTavolo(2) As String
        ' Or evaluates both sides. Both grids must have a selection before the flat index below is
        ' computed.
        If grdSale.SelectedCell.ColumnIndex = -1 Or grdTavoli.SelectedCell.RowIndex = -1 Then
            MsgBox("Selezionare una sala ed un tavolo per l'invio di messaggi", MsgBoxStyle.Information)
            Exit Sub
        End If

        _Idsala = sale(grdSale.SelectedCell.ColumnIndex)
        ' Same row*numeroPulsantiTavolo+column index as AggiornaTavolo. An empty button gives 0
        ' and is rejected below.
        _idTavolo = _Tavoli(grdTavoli.SelectedCell.RowIndex * numeroPulsantiTavolo + grdTavoli.SelectedCell.ColumnIndex)
        If _idTavolo <= 0 Or _Idsala <= 0 Then
            MsgBox("Selezionare una sala ed un tavolo per l'invio di messaggi", MsgBoxStyle.Information)
            Exit Sub
        End If

        Try
            ' The cell texts passed are the room and table labels as displayed, including any "#"
            ' prefix.
            Using newObj As New FrmNuovoMessaggio(Nothing, _Idsala, grdSale.SelectedCell.Text, _idTavolo, grdTavoli.SelectedCell.Text)
                newObj.ShowDialog()
            End Using
        Finally
            Refresh()
        End Try

    End Sub
#End Region

#Region " Tavoli "

#Region " Accedi Al Tavolo "

    ''' <summary>
    ''' Validates the selection, fetches the table's order from the server, handles reservation,
    ''' merged-table and lock cases, and marks the table in use on server and cache. It then sets
    ''' the navigation target and closes the form. Every refusal returns False, and the callers in
    ''' this form ignore the result.
    ''' </summary>
    Private Function ExecuteAccediAlTavolo() As Boolean
        Try
            If grdSale.SelectedCell.ColumnIndex = -1 Then
                MsgBox("Selezionare una sala.", MsgBoxStyle.Information, "EasyPDA")
                Return False
            End If
            If grdTavoli.SelectedCell Is Nothing Then
                MsgBox("Selezionare un tavolo.", MsgBoxStyle.Information, "EasyPDA")
                Return False
            End If
            If grdTavoli.SelectedCell.RowIndex = -1 Then
                MsgBox("Selezionare un tavolo.", MsgBoxStyle.Information, "EasyPDA")
                Return False
            Else
                InfoTavoli.Visible = False
            End If


            ' Flat index of the pressed button. With 7 columns, row 2, column 3 gives 17, and 17
            ' indexes _Tavoli and _sottoTavoliAttivi.
            Dim currentButtonIndex As Integer = grdTavoli.SelectedCell.RowIndex * numeroPulsantiTavolo + grdTavoli.SelectedCell.ColumnIndex
            _Idsala = sale(grdSale.SelectedCell.ColumnIndex)

            ' For a table with active sub-tables, the id entered is the sub-table picked in
            ' grdSottoTavoli, not the master on the button.
            If _sottoTavoliAttivi(currentButtonIndex) Then
                If grdSottoTavoli.SelectedCell.ColumnIndex < 0 Then
                    MsgBox("Selezionare un sottotavolo.", MsgBoxStyle.Information, "EasyPDA")
                    Return False
                Else
                    _idTavolo = _sottoTavoli(grdSottoTavoli.SelectedCell.ColumnIndex)
                End If
            Else
                _idTavolo = _Tavoli(currentButtonIndex)
            End If

            'se idTavolo=0 allora non esiste un tavolo associato al pulsante
            If _idTavolo = 0 Then
                MsgBox("Selezionare un tavolo.", MsgBoxStyle.Information, "EasyPDA")
                Return False
            End If

            Dim tavoloInconsistente As Boolean = False
            Dim annullato As Boolean
            Dim nessunaCopertura As Boolean
            ' The flag is cleared before fetching and set True only when RecuperaComandaServer
            ' succeeds.
            Due_OrderManDAL.ComandaCorrenteSincronizzataConServer = False
            'recupero della comanda dal server
            Dim comandaCorrenteRecuperata As Boolean = Due_OrderManDAL.RecuperaComandaServer(_Idsala, _idTavolo, annullato, nessunaCopertura, tavoloInconsistente)

            ' An annulled fetch stops here unless the table was reported inconsistent. In that
            ' case the flow goes on, but the state and reservation checks below are skipped.
            If annullato And Not tavoloInconsistente Then
                Return False
            End If

            ' A failed fetch asks to continue offline only when it failed for lack of coverage.
            ' Failures for other reasons continue without asking.
            If Not comandaCorrenteRecuperata Then
                If nessunaCopertura Then
                    If MsgBox("Non c'è copertura di rete. Proseguire disconnessi ? (la comanda locale non sarà aggiornata)", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Return False
                End If
            Else
                Due_OrderManDAL.ComandaCorrenteSincronizzataConServer = True
            End If

            ' Only with a fetched order and a consistent table is the comma-separated state string
            ' read. Field 0 is the state, field 1 the lock flag ("True"), and fields 3, 4 and 5
            ' carry the reservation user, date and id.
            If comandaCorrenteRecuperata = True And tavoloInconsistente = False Then
                Dim statoTavolo(2) As String
                Dim infoStato As String = Due_OrderManDAL.GetInfoStatoTavolo(_Idsala, _idTavolo)
                statoTavolo = Split(infoStato, ",")
                Dim bloccato As Boolean
                If statoTavolo(1) = "True" Then
                    bloccato = True
                Else
                    bloccato = False
                End If
                If statoTavolo(0) = "3" Then
                    MsgBox("Il tavolo è stato unito ad un altro. Utilizzare il tavolo principale.")
                    Return False
                End If
                ' Upper bound above 3 means at least five fields; for example, a six-field string
                ' gives upper bound 5. Such a string carries reservation data.
                If statoTavolo.GetUpperBound(0) > 3 Then    'ha anche il nome col dell'utente che ha effettuato la prenotazione
                    Dim rispostaMessage As MsgBoxResult
                    Try
                        rispostaMessage = MsgBox("Attenzione: Tavolo prenotato da " & statoTavolo(3) & " per il " & statoTavolo(4) & vbCrLf & " Confermi questa Prenotazione? Premere SI per confermare, NO per utilizzare il tavolo senza prenotazione.", MsgBoxStyle.YesNoCancel)
                        Select Case rispostaMessage
                            Case MsgBoxResult.Cancel
                                Return False
                            Case MsgBoxResult.Yes
                                ' Confirming the reservation deletes it on the server and locally
                                ' by the id in field 5. Val then CInt turns a non-numeric field
                                ' into 0.
                                Due_OrderManDAL.ExecuteRemoteNonQuery("DELETE FROM PIZ_TabPrenotazioni where IDPrenotazione=" & CInt(Val(statoTavolo(5))).ToString)
                                Due_OrderManDAL.ExecuteLocalNonQuery("DELETE FROM PIZ_TabPrenotazioni where IDPrenotazione=" & CInt(Val(statoTavolo(5))).ToString)
                            Case MsgBoxResult.No

                        End Select
                    Catch ex As Exception
                        _log.Error("ExecuteAccediAlTavolo: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                        MsgBox("Errore inatteso (1): " & ex.Message)
                        Return False
                    End Try
                End If
                ' A table locked by someone else can be entered only if SbloccaTavolo succeeds,
                ' and that needs the server reachable and the user's consent.
                If bloccato Then
                    If Not SbloccaTavolo() Then
                        _log.Error("Impossibile sbloccare il tavolo")
                        MsgBox("Impossibile sbloccare il tavolo")
                        Return False
                    End If
                End If

                ' Writes state -1 on the server and mirrors it in the cache. -1 is the same value
                ' the sync stores for onWorking rows.
                Due_OrderManDAL.AggiornaStatoTavolo(_Idsala, _idTavolo, -1, -1)

                AggiornaCollectionStatoTavoli(_idTavolo, -1)

                'invio un segnale alle PDA per forzare lo refresh dello stato tavoli
                Try
                    ' Sends the text MODIFIED_TAV_STATE over UDP to the BroadcastAddress setting
                    ' on port 6342. Any error here is reported and the table is not entered.
                    Dim ClientSocket1 As ClientSocket = New ClientSocket
                    If ClientSocket1.Connected Then
                        ClientSocket1.Disconnect()
                    End If
                    ClientSocket1.Connect(SettingsHandler.Settings.GetString("BroadcastAddress"), 6342, "UDP")
                    Dim adat() As Byte = Nothing
                    adat = Utility.StrToByteArray("MODIFIED_TAV_STATE")
                    ClientSocket1.Send(adat)
                    ClientSocket1.Disconnect()
                Catch ex As Exception
                    _log.Error("ExecuteAccediAlTavolo (0): " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                    MsgBox("Errore inatteso (2): " & ex.Message)
                    Return False
                End Try

            End If

            ' Message polling stays off once the form leaves. The navigation handler then reads
            ' IdSala, IdTavolo and whether server data was fetched.
            TimerMessaggi.Enabled = False

            Due_NavigationWorkFlow.State = Due_NavigationState.Comanda
            Due_NavigationHandler.IdSala = _Idsala
            Due_NavigationHandler.IdTavolo = _idTavolo
            Due_NavigationHandler.RecuperaInformazioniServer = comandaCorrenteRecuperata
            Me.Close()
        Catch ex As Exception
            _log.Error("ExecuteAccediAlTavolo (1): " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MsgBox("Errore inatteso (3): " & ex.Message)
            Return False 'purtroppo
        End Try
    End Function

    ''' <summary>
    ''' Lets other code re-arm the screen-saver timer, which TimerScreenSaver_Tick turns off after
    ''' each use.
    ''' </summary>
    Public Sub EnableTimer(ByVal isEnabled As Boolean)
        TimerScreenSaver.Enabled = isEnabled
    End Sub

    ''' <summary>
    ''' Returns True only when the server answers and the user agrees. It then writes state 0 for
    ''' _Idsala/_idTavolo on server and cache. An exception is logged, and the function returns the
    ''' default False.
    ''' </summary>
    Private Function SbloccaTavolo() As Boolean
        Try
            If Not Due_NetUtils.PingServer("cmdSbloccaTavolo_Click_1", True) Then Return False

            If MessageBox.Show("Tavolo bloccato da un altro utente. Sbloccare il tavolo?", "Attenzione", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                Due_OrderManDAL.AggiornaStatoTavolo(_Idsala, _idTavolo, 0, -1)
                AggiornaCollectionStatoTavoli(_idTavolo, 0)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            _log.Error("SbloccaTavolo: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' Updates the cache only when it is already populated. Adding a single key to an empty
    ''' dictionary would make Count &gt; 0 and pass the checks that mean "states loaded".
    ''' </summary>
    Private Sub AggiornaCollectionStatoTavoli(ByVal idTavolo As Integer, ByVal Stato As Integer)
        'AGGIORNAMENTO COLLECTION SE VALORIZZATA
        If _statoTavoli.Count > 0 Then
            Dim key As String = "T_" & CType(idTavolo, String)
            _statoTavoli(key) = Stato
        End If
    End Sub

#End Region

#Region " Gestione Sale "

    ''' <summary>
    ''' Enters room and table management after a ping. If GestioneTavoli reports the section in use,
    ''' it shows the user it returns through utenteUtilizzoTav and asks whether to force access. A
    ''' LOCKTAV message naming this device is inserted for other handhelds while frmTavoli is open.
    ''' </summary>
    Private Sub AccediGestioneSale()
        If Not Due_NetUtils.PingServer("AccediGestioneSale", True) Then Exit Sub

        'lock tavoli
        Dim utenteUtilizzoTav As String = ""

        Dim gestioneTavoliPieno As Boolean = Due_OrderManDAL.GestioneTavoli(utenteUtilizzoTav)

        If gestioneTavoliPieno AndAlso (MsgBox("Sezione in uso da " & utenteUtilizzoTav & ". Forzo l'accesso alla gestione Tavoli?", MsgBoxStyle.YesNo) <> MsgBoxResult.Yes) Then
            Exit Sub
        End If
        AttivaRicezioneMessaggi(False)

        'GENERO MESSAGGIO CHE BLOCCA L'ACCESSO AD ALTRE PDA
        Due_OrderManDAL.ExecuteRemoteNonQuery("Insert into piz_Messaggi(TipoMessaggio,UtenteMittente,DataOra) values('LOCKTAV','" & Due_DatabaseFormattingUtils.SqlEscape(EasyPDAGlobal.NomePalmare) & "',getdate())")
        ' frmTavoli returns its choice through Tag. CBool needs Tag to hold a Boolean or
        ' convertible value.
        Dim MostraStatoTavoli As Boolean = False
        Using formTavoli As New frmTavoli

            formTavoli.ShowDialog()
            If formTavoli.Tag IsNot Nothing Then
                MostraStatoTavoli = CBool(formTavoli.Tag)
            End If
        End Using

        ' The LOCKTAV message is deleted only when frmTavoli asked to show table states. Rooms are
        ' then reloaded and a full sync runs with automatic recovery forced on, so local tables
        ' are rewritten, and the option is restored afterwards.
        If MostraStatoTavoli Then

            Due_OrderManDAL.ExecuteRemoteNonQuery("delete from piz_Messaggi where TipoMessaggio='LOCKTAV'")
            AggiornaSale()
            Dim sincStatoTavoliBackup As Boolean = _recuperoAutomaticoStatoTavoli
            _recuperoAutomaticoStatoTavoli = True
            SincronizzaStatoTavoli(Nothing)
            _recuperoAutomaticoStatoTavoli = sincStatoTavoliBackup
            ' The column index is clamped to 0..50, so with no room selected (-1) the first room's
            ' id is used.
            Dim idSala As Integer = sale(Due_MathUtils.Constraint(grdSale.SelectedCell.ColumnIndex, 0, sale.Length - 1))

            AggiornaTavolo(idSala, False)
        End If
        ' Message polling resumes on both paths, whether or not the states were refreshed.
        AttivaRicezioneMessaggi(True)

    End Sub

#End Region

#End Region

#Region " Sezione Test di consistenza comande "

    ''' <summary>
    ''' Polls the server for SMS_TO_PDA messages addressed to the current user, compared in lower
    ''' case, oldest first. One message opens it directly and several open the list.
    ''' </summary>
    Private Sub TimerMessaggi_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerMessaggi.Tick
        If Me.IsDisposed Then Exit Sub
        Try
            If Not _tmrMessaggiAttivo Then Exit Sub
            If Not Due_NetUtils.PingServer("TimerMessaggi_Tick", False) Then Exit Sub

            ' The timer is off during the query and dialog so ticks do not stack. If an exception
            ' skips the re-enable below, it stays off until AttivaRicezioneMessaggi(True) runs.
            TimerMessaggi.Enabled = False
            Dim cSql As SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection

            Using sdaMess As New SqlDataAdapter("Select id from PIZ_Messaggi where lower(utenteDestinatario)='" & LCase(Due_DatabaseFormattingUtils.SqlEscape(EasyPDAGlobal.nomeUtenteGlobal)) & "' and tipoMessaggio='SMS_TO_PDA' order by DataOra asc", cSql)
                Using dtsMess As New DataSet
                    sdaMess.Fill(dtsMess, "Messaggi")
                    If dtsMess.Tables(0).Rows.Count = 0 Then
                        'le palmari non devono leggere i messaggi che hanno scritto ma solo quelli ricevuti
                    Else
                        'se ci sono nuovi messaggi li mostro
                        Using formMess As New FrmMessaggio_popUp

                            If dtsMess.Tables(0).Rows.Count = 1 Then
                                formMess.initMessaggio(CType(dtsMess.Tables(0).Rows(0)("id"), Integer))
                                formMess.ShowDialog()
                            ElseIf dtsMess.Tables(0).Rows.Count > 1 Then
                                formMess.initListaMessaggi()
                                formMess.ShowDialog()
                            End If
                        End Using
                    End If
                End Using
            End Using

            TimerMessaggi.Enabled = True
        Catch ex As Exception
            _log.Error("TimerMessaggi_Tick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

#End Region

#Region " Invio Messaggi SOLO PDA "

    ''' <summary>
    ''' Opens a free message not tied to a room or table (-1 ids), with the form disabled while the
    ''' dialog is up.
    ''' </summary>
    Private Sub cmdMessaggiUtente_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.IsDisposed Then Exit Sub
        Try
            If Not Due_PermessiHandler.CanExecute(Due_Operazione.NuovoMessaggio) Then
                MsgBox("L'utente non può eseguire l'operazione.", MsgBoxStyle.Exclamation, "easyPDA")
                Exit Sub
            End If
            Try
                Me.Enabled = False
                Refresh()
                Using newObj As New FrmNuovoMessaggio(Nothing, -1, Nothing, -1, Nothing)
                    newObj.ShowDialog()
                End Using
            Finally
                Me.Enabled = True
                Refresh()
            End Try

        Catch ex As Exception
            _log.Error("cmdMessaggiUtente_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Sub
#End Region

#Region " Proprietà "

    ''' <summary>
    ''' InitializeComponent must come first, because Initialize touches the grids and timers it
    ''' creates.
    ''' </summary>
    Public Sub New()

        MyBase.New()
        InitializeComponent()
        Initialize()

    End Sub

    ''' <summary>
    ''' Order matters: options give the column count, colours register the styles cells look up, and
    ''' rooms create the grid columns. The suspended-order button then shows the local count.
    ''' </summary>
    Public Sub Initialize() Implements Due_IInitialize.Initialize

        _cicliAttesaRiavvioWifi = 0

        _sottoTavoliVisibili = False
        _waitingSyncTime = True
        LoadOpzioni()

        CaricaColoriStatiTavolo()
        AggiornaSale()
        TestOrologio = 0
        FirstLoad = True

        RefreshCountComandeSospese()
    End Sub

#End Region

    Private Sub GestioneSaleBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GestioneSaleBT.Click
        If Me.IsDisposed Then Exit Sub
        Try
            'se devo visualizzare informazioni tavolo lo disattivo
            InfoTavoli.Visible = False
            AccediGestioneSale()
        Catch ex As Exception
            _log.Error("GestioneSaleBT_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show("Impossibile accedere alla gestione sale. " & Due_ReflectionUtils.GetReadableMessage(ex), "Errore")
        End Try
    End Sub

    ''' <summary>
    ''' Shares the grid width equally among columns. When the rows are taller than the grid, each
    ''' column also gives up an equal share of ScrollWidth. For width 240, 4 columns and ScrollWidth
    ''' 16, that is 60-4 = 56 pixels each, otherwise 60.
    ''' </summary>
    Private Sub CheckScrollBarVisible(ByVal grd As Due_MobileGrid)
        Dim i As Integer
        Try
            If grd.Rows.Count = 0 Then Exit Sub
            If grd.Rows.Count * grd.Rows(0).Height > grd.Height Then
                For i = 0 To grd.Columns.Count - 1
                    grd.Columns(i).Width = CInt(grd.Width / grd.Columns.Count) - CInt(grd.ScrollWidth / grd.Columns.Count)
                Next i
            Else
                For i = 0 To grd.Columns.Count - 1
                    grd.Columns(i).Width = CInt(grd.Width / grd.Columns.Count)
                Next i
            End If
        Catch ex As Exception
            _log.Error("CheckScrollBarVisible: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub


    ''' <summary>
    ''' A room click clears the sub-table grid and reloads the room's tables, which resets states.
    ''' It then syncs that room when automatic recovery is on, and saves the column as SalaDef.
    ''' </summary>
    Private Sub grdSale_CellClick(ByVal sender As Object, ByVal e As Resco.Controls.SmartGrid.CellEventArgs) Handles grdSale.CellClick
        If Me.IsDisposed Then Exit Sub
        Try
            'se devo visualizzare informazioni tavolo lo disattivo
            InfoTavoli.Visible = False

            'verifico che la selezione è fatta sul drawing tavoli e non sulla grdSotto 
            If grdSale.SelectedCell.RowIndex <> -1 And grdSale.SelectedCell.ColumnIndex <> -1 Then
                'ricarico la griglia dei sottoTavoli
                With grdSottoTavoli
                    .SuspendLayout()
                    grdSottoTavoli.SuspendLayout()
                    .Rows.Clear()
                    .ResumeLayout()
                    ' AggiornaTavolo uses its default reset here, so _statoTavoli is emptied before
                    ' the optional sync.
                    AggiornaTavolo(sale(grdSale.SelectedCell.ColumnIndex))
                    If _recuperoAutomaticoStatoTavoli Then
                        'SINCRONIZZO LO STATO DEI TAVOLI DELLA SALA SOLO SE RECUPERO STATO TAVOLI IMPOSTATO NELLE OPZIONI
                        SincronizzaStatoTavoli(sale(grdSale.SelectedCell.ColumnIndex))
                    End If
                    _lastSalaClicked = grdSale.SelectedCell.ColumnIndex
                    grdSottoTavoli.ResumeLayout()

                    SettingsHandler.Settings.SetValue("SalaDef", _lastSalaClicked)
                End With
            End If
            Due_NavigationWorkFlow.FreeMemory()
        Catch ex As Exception
            _log.Error("grdSale_CellClick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Hides the info panel, then opens table messaging; errors are logged and shown.
    ''' </summary>
    Private Sub MessaggiBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MessaggiBT.Click
        If Me.IsDisposed Then Exit Sub
        Try
            'se devo visualizzare informazioni tavolo lo disattivo
            InfoTavoli.Visible = False
            AccediMessaggiTavolo()
        Catch ex As Exception
            _log.Error("MessaggiBT_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show("Impossibile accedere alla gestione messaggi. " & Due_ReflectionUtils.GetReadableMessage(ex), "Errore")
        End Try
    End Sub

    ''' <summary>
    ''' Asks the DAL whether the clicked table has active sub-tables. If it does, the master and its
    ''' sub-tables are listed in id order in one row of grdSottoTavoli, and _sottoTavoli records
    ''' their ids by column. Otherwise that grid is emptied.
    ''' </summary>
    Private Sub grdTavoli_CellClick(ByVal sender As Object, ByVal e As Resco.Controls.SmartGrid.CellEventArgs) Handles grdTavoli.CellClick
        If Me.IsDisposed Then Exit Sub
        Try
            _sottoTavoliVisibili = Due_OrderManDAL.AreSottoTavoliAttivi(_Tavoli(grdTavoli.SelectedCell.RowIndex * numeroPulsantiTavolo + grdTavoli.SelectedCell.ColumnIndex), Nothing)
            InfoTavoli.Visible = False
            If (_sottoTavoliVisibili = True) Then

                Dim dtsSottoTavoli As DataSet
                Dim dtaSottoTavoli As SqlCeDataAdapter
                grdSottoTavoli.SuspendLayout()
                ' Eleven slots; a master with more than ten sub-tables would index past the array
                ' and land in the catch.
                ReDim _sottoTavoli(10)
                dtaSottoTavoli = New SqlCeDataAdapter("Select idTavolo,descrizioneTavolo from PIZ_TabTavoli where idtavolo=" & _Tavoli(grdTavoli.SelectedCell.RowIndex * numeroPulsantiTavolo + grdTavoli.SelectedCell.ColumnIndex) & " or idTavoloMaster=" & _Tavoli(grdTavoli.SelectedCell.RowIndex * numeroPulsantiTavolo + grdTavoli.SelectedCell.ColumnIndex) & " order by idtavolo", Due_OrderManDAL.GlobalLocalDbConnection)
                Using dtaSottoTavoli
                    dtsSottoTavoli = New DataSet
                    Using dtsSottoTavoli
                        dtaSottoTavoli.Fill(dtsSottoTavoli, "sottoTavoli")

                        Due_RescoGridUtils.CreateColumns(grdSottoTavoli, dtsSottoTavoli.Tables(0).Rows.Count, True, Alignment.MiddleCenter, 0)

                        Dim vettDescrizioneSottoTavoli(dtsSottoTavoli.Tables("sottoTavoli").Rows.Count - 1) As String
                        Dim i As Integer
                        For i = 0 To dtsSottoTavoli.Tables("sottoTavoli").Rows.Count - 1
                            _sottoTavoli(i) = CInt(dtsSottoTavoli.Tables("sottoTavoli").Rows(i)("idTavolo"))
                            ' A null description leaves that cell without text while its id is
                            ' still recorded.
                            If Not IsDBNull(dtsSottoTavoli.Tables("sottoTavoli").Rows(i)("descrizioneTavolo")) Then vettDescrizioneSottoTavoli(i) = CType(dtsSottoTavoli.Tables("sottoTavoli").Rows(i)("descrizioneTavolo"), String)
                        Next

                        Dim riga2 As New Row
                        riga2.StringData = vettDescrizioneSottoTavoli
                        'AGGIUNGO RIGA SOTTOTAVOLI
                        riga2.Height = grdSottoTavoli.Height
                        grdSottoTavoli.Rows.Add(riga2)

                    End Using
                End Using
                grdSottoTavoli.ResumeLayout()
                grdSottoTavoli.Refresh()
            Else
                If grdSottoTavoli.Rows.Count > 0 Then
                    grdSottoTavoli.SuspendLayout()
                    grdSottoTavoli.Rows.Clear()
                    grdSottoTavoli.ResumeLayout()
                    grdSottoTavoli.Refresh()
                End If
            End If

            ' With AccessoRapido=1, a table without sub-tables is entered straight away.
            ' Otherwise, with VisualizzaInfoTavoloOnClick=1, the info panel shows amounts near the
            ' click's y position.
            If Not _sottoTavoliVisibili And SettingsHandler.Settings.GetString("AccessoRapido") = "1" Then
                AccediAlTavolo()
            Else
                If SettingsHandler.Settings.GetString("VisualizzaInfoTavoloOnClick") = "1" Then RefreshInfoTavolo(_Tavoli(grdTavoli.SelectedCell.RowIndex * numeroPulsantiTavolo + grdTavoli.SelectedCell.ColumnIndex), e.Cell.Y)
            End If
        Catch ex As Exception
            _log.Error("grdTavoli_CellClick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the minimum budget and order amount from the last sync, using 0 for a table that has
    ''' not been synced.
    ''' </summary>
    Private Sub RefreshInfoTavolo(ByVal idTavolo As Integer, ByVal yToPositionate As Integer)
        Try
            Dim importoComanda As Double = 0.0
            Dim budgetMinimo As Double = 0.0
            If _budgetMinimoTavolo.ContainsKey("T_" & CType(idTavolo, String)) Then
                budgetMinimo = _budgetMinimoTavolo("T_" & CType(idTavolo, String))
            End If
            If _importoComandaTavolo.ContainsKey("T_" & CType(idTavolo, String)) Then
                importoComanda = _importoComandaTavolo("T_" & CType(idTavolo, String))
            End If
            InfoTavoli.RefreshInfo(budgetMinimo, importoComanda)   'pulisce di conseguenza quando non ci sono dati

            ' A click in the lower half of grdTavoli puts the panel at y 61, otherwise at 176;
            ' both values are doubled on screens not 240 pixels wide.
            If yToPositionate > (grdTavoli.Height / 2) Then
                If Screen.PrimaryScreen.Bounds.Width = 240 Then InfoTavoli.Location = New Point(InfoTavoli.Location.X, 61) Else InfoTavoli.Location = New Point(InfoTavoli.Location.X, 122)
            ElseIf Screen.PrimaryScreen.Bounds.Width = 240 Then
                InfoTavoli.Location = New Point(InfoTavoli.Location.X, 176)
            Else
                InfoTavoli.Location = New Point(InfoTavoli.Location.X, 352)
            End If
        Catch ex As Exception
            _log.Error("RefreshInfoTavolo: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' AccediAlTavolo turns message polling off, so the catch turns it back on.
    ''' </summary>
    Private Sub AccediTavoloBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AccediTavoloBT.Click
        Try
            AccediAlTavolo()
        Catch ex As Exception
            _log.Error("AccediTavoloBT_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show("Impossibile accedere al tavolo. " & Due_ReflectionUtils.GetReadableMessage(ex), "Errore")
            AttivaRicezioneMessaggi(True)
        End Try
    End Sub

    ''' <summary>
    ''' Full table-entry sequence: an optional ping, message polling paused, an offer to send
    ''' suspended orders first, then entry. Afterwards the suspended count is refreshed and the
    ''' current room is resynced if states were loaded. These steps still run after
    ''' ExecuteAccediAlTavolo has closed the form.
    ''' </summary>
    Private Sub AccediAlTavolo()
        If SettingsHandler.Settings.GetBool("CheckConnectionBeforeEnteringTable") Then
            If Not Due_NetUtils.PingServer("AccediAlTavolo", True) Then
                _log.Warn("AccediAlTavolo: Nessuna copertura di rete, impossibile accedere al tavolo")
                MsgBox("Nessun segnale di rete. Impossibile accedere al tavolo")
                Exit Sub
            End If
        End If
        AttivaRicezioneMessaggi(False)
        CheckForComandeSospese()
        ExecuteAccediAlTavolo()
        RefreshCountComandeSospese()
        If _statoTavoli.Count > 0 Then
            SincronizzaStatoTavoli(sale(grdSale.SelectedCell.ColumnIndex))
        End If
        AttivaRicezioneMessaggi(True)
    End Sub

    ''' <summary>
    ''' Uses the global suspended-order count. With orders pending and the server reachable, the
    ''' user may send them now; DoEvents lets the dialog area repaint first.
    ''' </summary>
    Private Sub CheckForComandeSospese()
        If EasyPDAGlobal.countComandeSospese > 0 Then
            If Not Due_NetUtils.PingServer("CmdComandeSospese_Click", True) Then
                MsgBox("Ritornare in copertura per inviare le comande sospese.", MsgBoxStyle.Information)
                Exit Sub
            Else
                If MsgBox("Inviare le comande in sospeso?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                    Application.DoEvents()
                    InviaComandeSospese()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passing Nothing syncs every room, not just the selected one.
    ''' </summary>
    Private Sub SincronizzaStatoTavoliBT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SincronizzaStatoTavoliBT.Click
        Try
            SincronizzaStatoTavoli(Nothing)
        Catch ex As Exception
            _log.Error("SincronizzaStatoTavoliBT_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            AttivaRicezioneMessaggi(True)
        End Try

    End Sub

    ''' <summary>
    ''' Refreshes table states from the server, for one room or for all when idSala is Nothing. When
    ''' automatic recovery is on, local table rows are replaced; when reservations recovery is on,
    ''' local reservations are replaced too. The caches and the grid are then rebuilt, and message
    ''' polling is off throughout. Each early exit turns polling back on.
    ''' </summary>
    Private Sub SincronizzaStatoTavoli(ByVal idSala As Integer?)
        'se devo visualizzare informazioni tavolo lo disattivo
        InfoTavoli.Visible = False

        If Not Due_NetUtils.PingServer("SincronizzaStatoTavoli", True) Then
            MsgBox("Nessun segnale di rete. Impossibile recuperare lo stato dei tavoli")
            Exit Sub
        End If

        AttivaRicezioneMessaggi(False)
        If Not Due_OrderManDAL.EnsureLocalDbConnection() Then
            Due_OrderManDAL.ShowNoLocalDbConnectionMessage()
            AttivaRicezioneMessaggi(True)
            Exit Sub
        End If

        ' The ping is repeated after the local connection check, right before the remote
        ' connection is opened.
        If Not Due_NetUtils.PingServer("SincronizzaStatoTavoli", True) Then
            MsgBox("Nessun segnale di rete. Impossibile recuperare lo stato dei tavoli")
            AttivaRicezioneMessaggi(True)
            Exit Sub
        End If

        Dim cSql As SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection

        Dim sql As String = "SELECT * FROM PIZ_tabTavoli " & _
                            "WHERE descrizioneTavolo != ''   AND stato != 3 "
        ' Without a room filter the query returns every room's tables, and all of them feed the
        ' caches below.
        If idSala.HasValue Then
            sql &= "  AND idSala = " & idSala.Value.ToString
        End If
        sql &= "ORDER BY ordinamentoPDA ASC        ,descrizioneTavolo"
        Dim sdaStatiTavolo As New SqlDataAdapter(sql, cSql)
        Using sdaStatiTavolo
            Using dtsStatiTavolo As New DataSet
                sdaStatiTavolo.Fill(dtsStatiTavolo, "StatiTavolo")

                Using ldtf As New EasyPDA_SQL.Due.EasyPDA.Data.Due_LocalDatabaseTablesFiller


                    'CONSENTO AL RECUPERO AUTOMATICO DI AGGIORNARE LO STATO TAVOLO SOLO SE E' COSI' IMPOSTATO NELLE OPZIONI
                    If _recuperoAutomaticoStatoTavoli Then

                        If Not Due_OrderManDAL.EnsureLocalDbConnection() Then
                            Due_OrderManDAL.ShowNoLocalDbConnectionMessage()
                            AttivaRicezioneMessaggi(True)
                            Exit Sub
                        End If

                        ' Deletes then refills the local rows in the same scope as the query; with
                        ' Nothing that means the whole local table.
                        Dim sqlDeleteTavoli As String = "DELETE FROM PIZ_tabTavoli "
                        If idSala.HasValue Then
                            sqlDeleteTavoli &= "WHERE idSala = " & idSala.Value.ToString
                        End If
                        Due_DbCeUtils.ExecuteNonQuery(sqlDeleteTavoli, Due_OrderManDAL.GlobalLocalDbConnection)

                        ldtf.FillLocalTable("PIZ_tabTavoli", dtsStatiTavolo, Due_OrderManDAL.GlobalLocalDbConnection)
                    End If

                    If Not Due_OrderManDAL.EnsureLocalDbConnection() Then
                        Due_OrderManDAL.ShowNoLocalDbConnectionMessage()
                        AttivaRicezioneMessaggi(True)
                        Exit Sub
                    End If
                    ' Reservations follow the same delete-then-fill pattern, scoped to the room
                    ' when one is given.
                    If _recuperaPrenotazioni Then

                        'recupero prenotazioni
                        Dim sqlPrenotazioni As String = "SELECT * FROM PIZ_tabPrenotazioni "
                        If idSala.HasValue Then
                            sqlPrenotazioni &= "WHERE idSala = " & idSala.Value.ToString
                        End If

                        Using sdaPrenotazioni As New SqlDataAdapter(sqlPrenotazioni, cSql)
                            Using dtsPrenotazioni As New DataSet
                                sdaPrenotazioni.Fill(dtsPrenotazioni, "Prenotazioni")

                                Dim sqlDeletePrenotazioni As String = "DELETE FROM PIZ_tabPrenotazioni "
                                If idSala.HasValue Then
                                    sqlDeletePrenotazioni &= "WHERE idSala = " & idSala.Value.ToString
                                End If
                                Due_DbCeUtils.ExecuteNonQuery(sqlDeletePrenotazioni, Due_OrderManDAL.GlobalLocalDbConnection)

                                ldtf.FillLocalTable("PIZ_tabPrenotazioni", dtsPrenotazioni, Due_OrderManDAL.GlobalLocalDbConnection)
                            End Using
                        End Using

                    End If
                End Using



                If Not Due_OrderManDAL.EnsureLocalDbConnection() Then
                    Due_OrderManDAL.ShowNoLocalDbConnectionMessage()
                    AttivaRicezioneMessaggi(True)
                    Exit Sub
                End If

                ' The caches are rebuilt from the server rows whether or not the local tables were
                ' rewritten. Any table not returned by this query loses its entry.
                _statoTavoli.Clear()
                _importoComandaTavolo.Clear()
                _budgetMinimoTavolo.Clear()
                _totalePagamentiTavolo.Clear()
                _descrizioneTavoli.Clear()

                Dim dataRowTavolo As DataRow
                Dim i As Integer
                Dim description As String
                For i = 0 To dtsStatiTavolo.Tables(0).Rows.Count - 1
                    dataRowTavolo = dtsStatiTavolo.Tables(0).Rows(i)
                    description = "T_" & CType(dataRowTavolo("idTavolo"), String)

                    'registra descrizione tavolo
                    If dataRowTavolo("descrizioneTavolo") IsNot DBNull.Value Then
                        _descrizioneTavoli(description) = CType(dataRowTavolo("descrizioneTavolo"), String)
                    Else
                        _descrizioneTavoli(description) = String.Empty
                    End If

                    'registra il budget minimo del tavolo
                    If dataRowTavolo("budgetMinimo") IsNot DBNull.Value Then
                        _budgetMinimoTavolo(description) = CDbl(dataRowTavolo("budgetMinimo"))
                    Else
                        _budgetMinimoTavolo(description) = 0
                    End If

                    'registra l'importo delle comande assegnate al tavolo
                    If dataRowTavolo("importoComandaAssociata") IsNot DBNull.Value Then
                        _importoComandaTavolo(description) = CDbl(dataRowTavolo("importoComandaAssociata"))
                    Else
                        _importoComandaTavolo(description) = 0
                    End If

                    'registra il pagato del tavolo
                    If dataRowTavolo("importoTotalePagamenti") IsNot DBNull.Value Then
                        _totalePagamentiTavolo(description) = CDbl(dataRowTavolo("importoTotalePagamenti"))
                    Else
                        _totalePagamentiTavolo(description) = 0
                    End If

                    ' Worked cases: onWorking True gives -1 whatever the stato; stato 2 with
                    ' conConto True gives -2; stato 2 with conConto null gives 2.
                    If CType(dataRowTavolo("onWorking"), Boolean) Then
                        _statoTavoli(description) = -1
                    Else
                        _statoTavoli(description) = CType(dataRowTavolo("stato"), Integer)
                        If dataRowTavolo("conConto") IsNot DBNull.Value AndAlso CType(dataRowTavolo("conConto"), Boolean) Then
                            _statoTavoli(description) = -2
                        End If
                    End If
                Next
            End Using
        End Using

        'AGGIORNO GRIGLIA TAVOLI
        With grdTavoli
            ' Redraws the selected room with resetStatoTavoli=False so the states just built are
            ' kept and coloured.
            .SuspendLayout()
            If grdSale.SelectedCell.ColumnIndex >= 0 Then
                AggiornaTavolo(sale(grdSale.SelectedCell.ColumnIndex), False)
            End If
            .ResumeLayout()
        End With
        'AGGIORNO GRIGLIA SOTTOTAVOLI
        grdSottoTavoli.Refresh()
        AttivaRicezioneMessaggi(True)
        Due_NavigationWorkFlow.FreeMemory()
    End Sub

    ''' <summary>
    ''' Paints each non-empty table cell with the style of its cached state. Tables in state 2, 5 or
    ''' 11 whose payments cover a nonzero order amount are repainted with style "C-5". For example,
    ''' amount 40 and paid 40 qualify, but amount 0 never does.
    ''' </summary>
    Private Sub grdTavoli_CustomizeCell(ByVal sender As Object, ByVal e As Resco.Controls.SmartGrid.CustomizeCellEventArgs) Handles grdTavoli.CustomizeCell

        Try
            If e.Cell.Text <> "" Then
                Dim index, value As Integer
                ' The stride is Columns.Count, which matches numeroPulsantiTavolo because
                ' AggiornaSale creates exactly that many columns.
                index = e.Cell.ColumnIndex + (e.Cell.RowIndex * grdTavoli.Columns.Count)
                value = _Tavoli(index)
                Dim key As String = "T_" & CType(value, String)
                If _statoTavoli.ContainsKey(key) Then
                    Dim statoTok As Integer = _statoTavoli(key)
                    Dim statoCell As String = "C" & CType(statoTok, String)
                    ' A state with no row in the colour table keeps the default cell style.
                    If grdTavoli.Styles.Contains(statoCell) Then
                        e.Cell.Style = grdTavoli.Styles(statoCell)
                        'gestione della modifica dello stile di un tavolo quando il pagato supera l'importo della comanda
                        If (statoTok = 2 Or statoTok = 5 Or statoTok = 11) AndAlso _
                        (_totalePagamentiTavolo.ContainsKey(key) And _importoComandaTavolo.ContainsKey(key)) AndAlso _
                        (_totalePagamentiTavolo(key) >= _importoComandaTavolo(key) And Not _importoComandaTavolo(key) = 0) Then
                            e.Cell.Style = grdTavoli.Styles("C-5")
                        End If

                    End If
                End If

            End If


        Catch ex As Exception
            _log.Error("grdTavoli_CustomizeCell: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            AttivaRicezioneMessaggi(True)
        End Try

    End Sub

    ''' <summary>
    ''' Setting the navigation state to Close before closing tells the navigation flow to exit, not
    ''' to open an order.
    ''' </summary>
    Private Sub cmdEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEsci.Click
        Try
            If MsgBox("Uscire ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "EasyPDA") = MsgBoxResult.Yes Then
                Due_NavigationWorkFlow.State = Due_NavigationState.Close
                Me.Close()
            End If
        Catch ex As Exception
            _log.Error("cmdEsci_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "Errore chiusura")
        End Try
    End Sub

    ''' <summary>
    ''' Message polling is paused for as long as the modal screen saver is up.
    ''' </summary>
    Private Sub CmdScreenSaver_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdScreenSaver.Click
        Try
            'se devo visualizzare informazioni tavolo lo disattivo
            InfoTavoli.Visible = False

            AttivaRicezioneMessaggi(False)

            My.Forms.formScreenSaver.ShowDialog()

            AttivaRicezioneMessaggi(True)
        Catch ex As Exception
            _log.Error("CmdScreenSaver_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            AttivaRicezioneMessaggi(True)
        End Try
    End Sub

    ''' <summary>
    ''' Only acts when the message option is on, so it can never start polling that the settings
    ''' disabled.
    ''' </summary>
    Private Sub AttivaRicezioneMessaggi(ByVal attiva As Boolean)
        If _tmrMessaggiAttivo Then
            TimerMessaggi.Enabled = attiva
        End If
    End Sub

    ''' <summary>
    ''' The button is disabled while sending and DoEvents repaints it. The count refresh afterwards
    ''' sets its final enabled state, and the catch enables it again.
    ''' </summary>
    Private Sub CmdComandeSospese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdComandeSospese.Click
        Try

            'se devo visualizzare informazioni tavolo lo disattivo
            InfoTavoli.Visible = False
            AttivaRicezioneMessaggi(False)
            CmdComandeSospese.Enabled = False
            Application.DoEvents()
            CheckForComandeSospese()

            RefreshCountComandeSospese()

            AttivaRicezioneMessaggi(True)
            CmdComandeSospese.Enabled = True
        Catch ex As Exception
            _log.Error("CmdComandeSospese_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            AttivaRicezioneMessaggi(True)
            CmdComandeSospese.Enabled = True
            CmdComandeSospese.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Shows the local suspended-order count as "&lt;n&gt; com sosp" and disables the button when
    ''' it is 0.
    ''' </summary>
    Public Sub RefreshCountComandeSospese()
        Dim countComSosp As Integer = Due_OrderManDAL.GetCountComandeSospeseLocali
        CmdComandeSospese.Text = countComSosp.ToString & " com sosp"
        If countComSosp = 0 Then
            CmdComandeSospese.Enabled = False
        Else
            CmdComandeSospese.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The suspended count is refreshed after the info form closes.
    ''' </summary>
    Private Sub cmdInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInfo.Click
        Try

            'se devo visualizzare informazioni tavolo lo disattivo
            InfoTavoli.Visible = False
            AttivaRicezioneMessaggi(False)
            Using formInfo As New FrmInfoPDA
                formInfo.ShowDialog()
            End Using
            RefreshCountComandeSospese()
            AttivaRicezioneMessaggi(True)
        Catch ex As Exception
            _log.Error("cmdInfo_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            AttivaRicezioneMessaggi(True)
        End Try
    End Sub

    ''' <summary>
    ''' In quick-access mode, picking a sub-table enters it at once, using the sub-table selection
    ''' in ExecuteAccediAlTavolo.
    ''' </summary>
    Private Sub grdSottoTavoli_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdSottoTavoli.Click
        Try
            If SettingsHandler.Settings.GetString("AccessoRapido") = "1" Then
                AccediAlTavolo()
            End If
        Catch ex As Exception
            _log.Error("grdSottoTavoli_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            AttivaRicezioneMessaggi(True)
        End Try
    End Sub

    ''' <summary>
    ''' Colours sub-table cells by the cached state of the id in that column. A sub-table missing
    ''' from the cache throws on lookup, and the catch logs it.
    ''' </summary>
    Private Sub grdSottoTavoli_CustomizeCell(ByVal sender As Object, ByVal e As Resco.Controls.SmartGrid.CustomizeCellEventArgs) Handles grdSottoTavoli.CustomizeCell

        Try
            If _statoTavoli.Count > 0 Then
                If e.Cell.Text <> "" Then
                    With grdSottoTavoli
                        e.Cell.Style = .Styles("C" & _statoTavoli("T_" & CType(_sottoTavoli(e.Cell.ColumnIndex), String)).ToString)
                    End With
                End If
            End If
        Catch ex As Exception
            _log.Error("grdSottoTavoli_CustomizeCell: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Sub

    ''' <summary>
    ''' Polls for print confirmation while a suspended order is being sent; InviaComandeSospese sets
    ''' it to 2 seconds.
    ''' </summary>
    Private WithEvents tmr As New System.Windows.Forms.Timer
    ''' <summary>
    ''' Id of the piz_Messaggi row being awaited. While it is -1, tmr_Tick does nothing.
    ''' </summary>
    Private _currentIndexStampa As Integer

    ''' <summary>
    ''' Sends each locally suspended order to the server, printing unless statoComandaPDA is 0. For
    ''' each accepted order it shows a wait form while tmr polls for confirmation, and on
    ''' confirmation resets the local table state and deletes the message. A final message box
    ''' reports how many were sent.
    ''' </summary>
    Public Function InviaComandeSospese() As Boolean
        tmr.Interval = 2000
        tmr.Enabled = False

        Dim descrizioneSalaTavolo As String = ""
        Dim idComandaServer As Integer
        Dim indexMessaggioStampa As Integer
        Dim numeroComandeInviate As Integer = 0

        ' DISTINCT covers all four columns, so one table can appear on several rows and be sent
        ' once per row.
        Using sdaCmd As New SqlCeDataAdapter("Select distinct idSala, idTavolo, idComanda, statoComandaPDA from PIZ_tabComande where statoComandaPDA is not null order by idComanda asc, idSala, idTavolo, statoComandaPDA", Due_OrderManDAL.GlobalLocalDbConnection)

            Using dtsCmd As New DataSet
                sdaCmd.Fill(dtsCmd, "ComandeSospese")
                For i As Integer = 0 To dtsCmd.Tables(0).Rows.Count - 1
                    ' Rows with a null room or table are skipped and do not count as sent.
                    If Not dtsCmd.Tables(0).Rows(i)("idSala") Is DBNull.Value And Not dtsCmd.Tables(0).Rows(i)("idTavolo") Is DBNull.Value Then
                        Dim stampa As Boolean
                        If CType(dtsCmd.Tables(0).Rows(i)("statoComandaPDA"), Integer) = 0 Then stampa = False Else stampa = True
                        Dim risultato As Boolean = Due_OrderManDAL.InviaComandaAServer(CInt(dtsCmd.Tables(0).Rows(i)("idTavolo")), CInt(dtsCmd.Tables(0).Rows(i)("idSala")), stampa, idComandaServer, False, indexMessaggioStampa, True)
                        ' An order counts as sent only when the server call succeeds and
                        ' idComandaServer is not -1.
                        If risultato And idComandaServer <> -1 Then
                            numeroComandeInviate += 1
                            descrizioneSalaTavolo = Due_OrderManDAL.GetDescrizioneSalaTavolo(CInt(dtsCmd.Tables(0).Rows(i)("idSala")), CInt(dtsCmd.Tables(0).Rows(i)("idTavolo")))
                            ' Set to Attesa before the wait form opens, so the loop below waits
                            ' for tmr_Tick, or another handler, to report an outcome.
                            EasyPDAGlobal.RispostaStampaVeloce = Due_StatoStampa.Attesa
                            Application.DoEvents()
                            _currentIndexStampa = -1
                            ' The value returned through indexMessaggioStampa is used as the
                            ' piz_Messaggi id that tmr_Tick polls and that is deleted after success.
                            _currentIndexStampa = indexMessaggioStampa
                            EasyPDAGlobal.erroreStampa = False
                            Using wait As New frmWait(descrizioneSalaTavolo, "Invio comande sospese")
                                tmr.Enabled = True
                                wait.ShowDialog()
                                tmr.Enabled = False
                            End Using
                            ' Pumps messages until the print state leaves Attesa, which lets the
                            ' timer keep ticking after the wait form closes.
                            While EasyPDAGlobal.RispostaStampaVeloce = Due_StatoStampa.Attesa
                                Application.DoEvents()
                            End While
                            ' Only Ok resets the table state and removes the confirmation message;
                            ' Ok is also set when tmr_Tick finds the row missing.
                            If EasyPDAGlobal.RispostaStampaVeloce = Due_StatoStampa.Ok Then
                                'aggiorno lo stato tavolo nel locale
                                Due_OrderManDAL.AggiornaStatoTavolo(CInt(dtsCmd.Tables(0).Rows(i)("idSala")), CInt(dtsCmd.Tables(0).Rows(i)("idTavolo")), 0, -1)
                                Due_OrderManDAL.ExecuteRemoteNonQuery("delete from piz_Messaggi where id=" & CStr(indexMessaggioStampa))

                            End If
                        End If
                    End If

                Next

                tmr.Enabled = False
                Dim countComSosp As Integer = Due_OrderManDAL.GetCountComandeSospeseLocali
                _currentIndexStampa = -1

                If numeroComandeInviate > 0 Then
                    MsgBox(CType(numeroComandeInviate, String) & " comande inviate correttamente.", MsgBoxStyle.Information)
                Else
                    MsgBox("Nessuna comanda inviata.", MsgBoxStyle.Critical)
                End If
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Reads the awaited piz_Messaggi row. STAMPAOK ends the wait and classifies the printer reply.
    ''' A missing row also ends it, with an error box. Any other type keeps the timer polling.
    ''' </summary>
    Private Sub tmr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmr.Tick
        If _currentIndexStampa = -1 Then Exit Sub
        ' The timer stops itself while it queries. It is turned back on when the row exists but is
        ' not yet STAMPAOK, or when the check could not be made.
        tmr.Enabled = False

        Try
            If Not Due_NetUtils.PingServer("tmr_Tick", True) Then
                tmr.Enabled = True
                Exit Sub
            End If

            Dim cSql As SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection

            Using sdaConferma As New System.Data.SqlClient.SqlDataAdapter("Select TipoMessaggio,Messaggio1 from piz_Messaggi where id=" & CStr(_currentIndexStampa), cSql)
                Using dtsconferma As New DataSet
                    sdaConferma.Fill(dtsconferma, "ConfermaStampa")
                    If dtsconferma.Tables("ConfermaStampa").Rows.Count > 0 Then
                        If CStr(dtsconferma.Tables(0).Rows(0).Item("TipoMessaggio")) = "STAMPAOK" Then
                            Dim infMessage As String = ""
                            If Not IsDBNull(dtsconferma.Tables(0).Rows(0)("Messaggio1")) Then
                                infMessage = CType(dtsconferma.Tables(0).Rows(0)("Messaggio1"), String)
                                ' The name is the text up to the first "<L>" with "<" removed.
                                ' "stampa_copalz<L>..." gives Mid(...,1,14) = "stampa_copalz<",
                                ' which becomes "stampa_copalz". Without "<L>", InStr is 0 and the
                                ' name is empty, so the success branch runs.
                                Dim nomeLang As String = Replace(Mid(infMessage, 1, InStr(infMessage, "<L>")), "<", "")
                                EasyPDAGlobal.stringaErroreStampa = ""
                                If LCase(nomeLang) = "stampa_prnnonatt" Then
                                    EasyPDAGlobal.erroreStampa = True
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                ElseIf LCase(nomeLang) = "stampa_copalz" Then
                                    EasyPDAGlobal.erroreStampa = True
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                ElseIf LCase(nomeLang) = "stampa_cartaquasies" Then
                                    EasyPDAGlobal.erroreStampa = True
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                ElseIf LCase(nomeLang) = "stampa_cartaes" Then
                                    EasyPDAGlobal.erroreStampa = True
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                Else
                                    EasyPDAGlobal.erroreStampa = False
                                    EasyPDAGlobal.stringaErroreStampa = "Stampa eseguita correttamente."
                                End If
                            End If
                            ' For the four listed names, the error text is finally built from the
                            ' part of Messaggio1 starting at "<L>".
                            If EasyPDAGlobal.erroreStampa = True Then
                                EasyPDAGlobal.stringaErroreStampa = Utility.GetStringaErroreStampanti(Mid(infMessage, InStr(infMessage, "<L>")))
                            End If
                            ' Ok is set even when erroreStampa is True, so the outcome is told
                            ' apart by erroreStampa, not by this value.
                            EasyPDAGlobal.RispostaStampaVeloce = Due_StatoStampa.Ok
                            tmr.Enabled = False
                        Else
                            tmr.Enabled = True
                        End If
                    Else
                        ' A vanished message row ends the wait as Ok but shows an error and stops
                        ' the timer.
                        EasyPDAGlobal.RispostaStampaVeloce = Due_StatoStampa.Ok
                        MsgBox("Errore nella stampa. Procedura interrotta")
                        tmr.Enabled = False
                    End If
                End Using
            End Using

        Catch ex As Exception
            _log.Error("TimerTest_Tick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
            ' Errors re-arm the timer, so polling goes on after the message box.
            tmr.Enabled = True

        End Try
    End Sub

#Region " TimerScreenSaver "

    ''' <summary>
    ''' Acts as a one-shot: it disables itself before opening the screen saver, and only EnableTimer
    ''' arms it again.
    ''' </summary>
    Private Sub TimerScreenSaver_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerScreenSaver.Tick
        Try
            TimerScreenSaver.Enabled = False
            CmdScreenSaver_Click(sender, e)
        Catch ex As Exception
            _log.Error("TimerScreenSaver_Tick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Full-screen is reapplied every time the form is activated or clicked.
    ''' </summary>
    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Wi‑Fi watchdog, active only with EnableManualWifiConnection and a positive tolerance. Down
    ''' ticks are counted, and after about tolleranze seconds the restart dialog appears. With an
    ''' interval of 1000 ms and a tolerance of 30, the thirtieth consecutive down tick opens it; any
    ''' up tick resets the count to 0.
    ''' </summary>
    Private Sub TimerOrologio_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerOrologio.Tick
        Try
            If Not SettingsHandler.Settings.GetBool("EnableManualWifiConnection") Then Exit Sub
            If Not TimerOrologio.Enabled Then Exit Sub
            If BloccaCheckWifi Then Exit Sub

            Dim tolleranze As Integer = SettingsHandler.Settings.GetInt("SecondiRiavvioAutomaticoWifi")
            Dim intervalloTestWifi As Integer = SettingsHandler.Settings.GetInt("SecondiRiavvioTestWifiDopoRiarmo")

            If tolleranze <= 0 Then Exit Sub

            If Due_NetUtils.CurrentNetworkInterfaceOperationalStatus <> OperationalStatus.Up Then
                _cicliAttesaRiavvioWifi += 1
            Else
                _cicliAttesaRiavvioWifi = 0
            End If

            ' Elapsed seconds are ticks times Interval in milliseconds, divided by 1000. For
            ' example, 15 ticks at 2000 ms give 30 seconds.
            Dim secondiAttesa As Double = (_cicliAttesaRiavvioWifi * TimerOrologio.Interval) / 1000
            If secondiAttesa >= tolleranze Then
                _cicliAttesaRiavvioWifi = 0
                ' The timer and the check are suspended while the modal restart dialog is open.
                TimerOrologio.Enabled = False
                BloccaCheckWifi = True

                Dim formRiattWifi As Due_RiattivazioneWiFi = New Due_RiattivazioneWiFi
                formRiattWifi.ShowDialog()
                TimerOrologio.Enabled = True
                BloccaCheckWifi = False
                ' Starting negative adds a grace period. With SecondiRiavvioTestWifiDopoRiarmo 60
                ' and a tolerance of 30, the count starts at -30, so at 1 s per tick about 60 down
                ' seconds pass before the next dialog.
                _cicliAttesaRiavvioWifi = -(intervalloTestWifi - tolleranze)
            End If
        Catch ex As Exception
            ' After a failure the watchdog stays off unless the user chooses to reactivate it.
            BloccaCheckWifi = True
            TimerOrologio.Enabled = False
            _log.Error("TimerOrologio_Tick", ex)
            If MessageBox.Show("Il monitor della wifi non è stato in grado di eseguire la riattivazione automatica della connessione, ed è stato disattivato. Si desidera riattivarlo ? ", "Errore", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.Yes Then
                BloccaCheckWifi = False
                TimerOrologio.Enabled = True
            End If
        End Try

    End Sub
#End Region


End Class
