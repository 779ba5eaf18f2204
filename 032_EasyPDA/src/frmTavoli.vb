' Lets a handheld operator merge tables, split merged tables, move an order from one table to
' another, and switch a master table's sub-tables on or off. The operator picks a room and a table
' on a tab control, and for merge and move also a destination room and table. Lists come from the
' remote server and fill combo boxes backed by parallel id arrays, so a combo's SelectedIndex is
' the array index of the chosen id. The action button sends a text command through
' Due_OrderManDAL.SendMessageToServer, keeps the returned message id, and then blocks behind a
' wait dialog while a timer polls the messages table for the reply. The expected order is tab,
' room, table, destination room, destination table, then the button; each tab or room change
' reloads the lists that depend on it.
Imports System.Data.SqlServerCe
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Environment
Imports EasyPDA_Security
Imports EasyPDA_NET.Due

''' <summary>
''' Tag ends True after a command has been sent and its reply awaited, and False on cancel or on an
''' error that reaches the outer handler; a failed selection or permission check leaves Tag
''' unchanged and the form open.
''' </summary>
Public Class frmTavoli


#Region " ILog"
    ''' <summary>
    ''' One shared logger for the class; every handler logs exceptions through it with its own
    ''' method name as a prefix.
    ''' </summary>
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(frmTavoli))
#End Region

    ''' <summary>
    ''' Id returned by the last SendMessageToServer call; TimerTest_Tick looks up the reply row with
    ''' this id, so only the last message sent by an action is awaited.
    ''' </summary>
    Dim currentIndexMessaggio As Integer
    ''' <summary>
    ''' Outcome read by WaitForServerAnswer: reset to False before waiting and set True only when
    ''' the reply carries "OK", so a missing or unrecognised reply counts as failure.
    ''' </summary>
    Dim resultOperazione As Boolean

    ''' <summary>
    ''' Re-applies full-screen mode every time the form is activated, including after a modal dialog
    ''' such as the wait form closes.
    ''' </summary>
    Protected Overloads Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        Due.Windows.Forms.Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    ''' <summary>
    ''' Same full-screen call on any click on the form surface.
    ''' </summary>
    Protected Overloads Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due.Windows.Forms.Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub


    ''' <summary>
    ''' Shows or hides the destination controls for the selected tab and sets the button caption;
    ''' tabs 0 (merge) and 2 (move) need a destination, tabs 1 (split) and 3 (sub-tables) do not.
    ''' The rooms are then reloaded, which clears both room combos and resets their stored ids to 0,
    ''' so rooms must be chosen again after every tab switch.
    ''' </summary>
    Private Sub TabTavoli_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        Try
            Select Case Me.TabControl1.SelectedIndex
                Case 0 'unisci

                    Label1.Visible = True
                    Label2.Visible = True
                    Label3.Visible = True
                    Label4.Visible = True
                    Label5.Visible = True
                    Label3.Text = "UNISCI A"
                    cboTavoloDest.Visible = True
                    cboSalaDest.Visible = True
                    Me.cmdGestioneTavoli.Text = "Unisci tavoli"
                Case 1
                    Label1.Visible = True
                    Label2.Visible = True
                    Label3.Visible = False
                    Label4.Visible = False
                    Label5.Visible = False
                    cboTavoloDest.Visible = False
                    cboSalaDest.Visible = False
                    Me.cmdGestioneTavoli.Text = "Separa tavolo"
                Case 2
                    Label1.Visible = True
                    Label2.Visible = True
                    Label3.Visible = True
                    Label4.Visible = True
                    Label5.Visible = True
                    Label3.Text = "SPOSTA IN"
                    cboTavoloDest.Visible = True
                    cboSalaDest.Visible = True

                    Me.cmdGestioneTavoli.Text = "Sposta comanda"
                Case 3
                    Label1.Visible = True
                    Label2.Visible = True
                    Label3.Visible = False
                    Label4.Visible = False
                    Label5.Visible = False
                    cboTavoloDest.Visible = False
                    cboSalaDest.Visible = False
                    ' The caption here is provisional; CboTavolo_SelectedIndexChanged replaces it
                    ' with an activate or deactivate caption once a table is picked on this tab.
                    Me.cmdGestioneTavoli.Text = "Attiva sottotav."
            End Select
            AggiornaSale()
        Catch ex As Exception
            _log.Error("TabTavoli_SelectedIndexChanged: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Room ids in the same order as the items of cboSala and cboSalaDest; the upper bound is 12,
    ''' so it holds 13 rooms at indexes 0 to 12.
    ''' </summary>
    Private sale(12) As Integer
    ''' <summary>
    ''' Table ids for the cboTavolo entries, indexed by combo position; the upper bound 200 gives
    ''' 201 slots, and Coperti holds the matching MaxCoperti values.
    ''' </summary>
    Private Tavoli(200) As Integer
    ''' <summary>
    ''' TavoliDest and CopertiDest do the same job for the cboTavoloDest entries.
    ''' </summary>
    Private TavoliDest(200) As Integer
    Private Coperti(200) As Integer
    Private CopertiDest(200) As Integer
    ''' <summary>
    ''' SottoTavoliAttivi flag per cboTavolo entry, filled only by AggiornaTavolo_SottoTavoli and
    ''' read only on tab 3 to choose the button caption.
    ''' </summary>
    Private HasSottoTavoliAttivi(200) As Boolean
    ''' <summary>
    ''' Cache of master-table flags keyed "T_" &amp; id. It is replaced with an empty collection at
    ''' each AggiornaTavoloSpostaComandaDest call, so each master is read at most once per list
    ''' refresh.
    ''' </summary>
    Private m_tavoliMasterAttivi As New Collection
    ''' <summary>
    ''' Chosen origin and destination room ids; 0 (Nothing for an Integer) means not chosen, which
    ''' the action button checks.
    ''' </summary>
    Private IdSala As Integer
    Private IdSalaDest As Integer


    ''' <summary>
    ''' Loads cboTavolo with the tables allowed as origin for the current tab, using the room id
    ''' stored at the same index in sale. IdSala is stored only after the load succeeds. On any
    ''' error it falls back to 0, including when nothing is selected, because SelectedIndex -1 makes
    ''' sale(-1) throw.
    ''' </summary>
    Private Sub cboSala_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSala.SelectedIndexChanged
        Try
            If Me.TabControl1.SelectedIndex = 0 Then 'unione
                AggiornaTavolo(sale(Me.cboSala.SelectedIndex))
            ElseIf Me.TabControl1.SelectedIndex = 1 Then 'separazione
                AggiornaTavoloUnito(sale(Me.cboSala.SelectedIndex))
            ElseIf Me.TabControl1.SelectedIndex = 2 Then 'sposta
                AggiornaTavoloSpostaComanda(sale(Me.cboSala.SelectedIndex))
            ElseIf Me.TabControl1.SelectedIndex = 3 Then 'sottotavoli
                AggiornaTavolo_SottoTavoli(sale(Me.cboSala.SelectedIndex))
            End If
            Me.IdSala = sale(Me.cboSala.SelectedIndex)
        Catch ex As Exception
            _log.Error("cboSala_SelectedIndexChanged: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Me.IdSala = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rooms are read from the remote server; if that fails the form stays open and shows that
    ''' table management needs network coverage.
    ''' </summary>
    Private Sub frmTavoli_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            AggiornaSale()
        Catch ex As Exception
            _log.Error("frmTavoli_Load: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MsgBox("Le funzionalità di gestione tavoli non sono disponibili se non si è in copertura di rete", MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Fills both room combos from the PIZ_TabSale rows that have a description and records each
    ''' IdSala at the same index in sale. The stored room ids are reset to 0 first, since the combos
    ''' are about to be cleared and any earlier choice no longer matches them. Example: rows with
    ''' IdSala 4 and 9 give sale(0)=4 and sale(1)=9, so picking the second room yields 9.
    ''' </summary>
    Private Sub AggiornaSale()
        Me.IdSala = Nothing
        Me.IdSalaDest = Nothing

        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        Using objAdapter As New SqlClient.SqlDataAdapter("Select IdSala,DescrizioneSala from PIZ_TabSale where descrizionesala is not null", c)
            Using objDataSet As New DataSet
                ' The table is filled as "sale" and read as "Sale"; DataSet table lookup by name
                ' falls back to a case-insensitive match, so both names reach the same table.
                objAdapter.Fill(objDataSet, "sale")
                Me.cboSala.Items.Clear()
                Me.cboSalaDest.Items.Clear()
                For i As Integer = 0 To objDataSet.Tables("Sale").Rows.Count - 1
                    Me.cboSala.Items.Add(objDataSet.Tables("Sale").Rows(i).Item("DescrizioneSala"))
                    Me.cboSalaDest.Items.Add(objDataSet.Tables("Sale").Rows(i).Item("DescrizioneSala"))
                    Me.sale(i) = CInt(objDataSet.Tables("Sale").Rows(i).Item("IdSala"))
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Origin list for the move tab: tables in the room that are not being worked on, have no bill,
    ''' have a non-empty description and have stato 2, 5 or 11, in ordinamentoPDA order. Row i goes
    ''' to combo item i and to Tavoli(i) and Coperti(i).
    ''' </summary>
    Public Sub AggiornaTavoloSpostaComanda(ByVal IdSala As Integer)
        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        Using objadapter As New SqlClient.SqlDataAdapter("SELECT IdTavolo,DescrizioneTavolo,MaxCoperti From PIZ_TabTAvoli WHERE PIZ_tabTavoli.onWorking=0 and (PIZ_tabTavoli.conConto=0 or PIZ_tabTavoli.conConto is null) and  (((PIZ_TabTAvoli.Stato)=2 Or (PIZ_TabTAvoli.Stato)=5 Or (PIZ_TabTAvoli.Stato)=11) AND ((PIZ_TabTAvoli.DescrizioneTavolo) Is Not Null) AND ((PIZ_TabTAvoli.DescrizioneTavolo) <> '') AND ((PIZ_TabTAvoli.Idsala)=@IdSala)) order by ordinamentoPDA asc", c)
            ' The room id goes in as a typed parameter, not joined into the SQL text.
            objadapter.SelectCommand.Parameters.Add("@IdSala", SqlDbType.Int).Value = IdSala
            Using objDataSet As New DataSet
                objadapter.Fill(objDataSet, "Tavoli")
                Me.cboTavolo.Items.Clear()
                For i As Integer = 0 To objDataSet.Tables("Tavoli").Rows.Count - 1
                    Me.cboTavolo.Items.Add(objDataSet.Tables("Tavoli").Rows(i).Item("DescrizioneTavolo"))
                    Me.Tavoli(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("IdTavolo"))
                    Me.Coperti(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("MaxCoperti"))
                Next
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Sub-table tab list: master tables (idTavoloMaster = -1) flagged hasSottoTavoli = 1 whose
    ''' stato is outside 2, 5 and 11. Besides the id and covers, it records SottoTavoliAttivi per
    ''' row, which later picks the activate or deactivate caption.
    ''' </summary>
    Public Sub AggiornaTavolo_SottoTavoli(ByVal IdSala As Integer)
        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        'non devo mostrare tavoli occupati o in uso o che non hanno sottotavoli 
        Using objadapter As New SqlClient.SqlDataAdapter("SELECT IdTavolo,DescrizioneTavolo,MaxCoperti,SottoTavoliAttivi From PIZ_TabTAvoli WHERE PIZ_tabTavoli.onWorking=0 and (PIZ_tabTavoli.conConto=0 or PIZ_tabTavoli.conConto is null) and  ( NOT ((PIZ_TabTAvoli.Stato)=2 Or (PIZ_TabTAvoli.Stato)=5 Or (PIZ_TabTAvoli.Stato)=11) AND ((PIZ_TabTAvoli.DescrizioneTavolo) Is Not Null) AND ((PIZ_TabTAvoli.DescrizioneTavolo) <> '') AND ((PIZ_TabTAvoli.Idsala)=@IdSala)) AND idTavoloMaster=-1 and hasSottoTavoli=1 order by ordinamentoPDA asc", c)
            objadapter.SelectCommand.Parameters.Add("@IdSala", SqlDbType.Int).Value = IdSala
            Using objDataSet As New DataSet
                objadapter.Fill(objDataSet, "Tavoli")
                Me.cboTavolo.Items.Clear()
                For i As Integer = 0 To objDataSet.Tables("Tavoli").Rows.Count - 1
                    Me.cboTavolo.Items.Add(objDataSet.Tables("Tavoli").Rows(i).Item("DescrizioneTavolo"))


                    Me.Tavoli(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("IdTavolo"))
                    Me.Coperti(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("MaxCoperti"))
                    Me.HasSottoTavoliAttivi(i) = CBool(objDataSet.Tables("Tavoli").Rows(i).Item("SottoTavoliAttivi"))
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Reads hasSottoTavoli for one table from the remote server. With no row, or a NULL value, no
    ''' Return runs and the function yields Boolean's default False. A nonzero row count makes the
    ''' If true through implicit conversion.
    ''' </summary>
    Private Function HasSottoTavoli(ByVal idTavolo As Integer) As Boolean
        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        Using objadapter As New SqlClient.SqlDataAdapter("Select hasSottoTavoli from PIZ_tabTavoli where idTavolo=@idTavolo", c)
            objadapter.SelectCommand.Parameters.Add("@idTavolo", SqlDbType.Int).Value = idTavolo
            Using objDataSet As New DataSet
                objadapter.Fill(objDataSet, "tavolo")
                If objDataSet.Tables(0).Rows.Count Then
                    If objDataSet.Tables(0).Rows(0)(0) IsNot DBNull.Value Then
                        Return CBool(objDataSet.Tables(0).Rows(0)(0))
                    End If

                End If
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Toggles the sub-tables of the selected table. If they are active, it refuses while any
    ''' sub-table is busy and otherwise sends "SUBTAV:0:id". If they are not, it first offers to
    ''' move an existing order to a sub-table ("MCOM:sub:id") and then sends "SUBTAV:1:id".
    ''' descrizioneComando is ByRef so the caption for the wait dialog reaches the caller.
    ''' </summary>
    Private Sub AttivaSottoTavoli(ByRef descrizioneComando As String)
        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        ' With no table chosen nothing is sent and descrizioneComando keeps the value passed in.
        If Me.cboTavolo.SelectedIndex = -1 Then
            Exit Sub
        End If
        ' A table without sub-tables falls through and nothing is sent.
        If Me.HasSottoTavoli(Me.idTavolo) Then

            Dim mex As String
            If Due_OrderManDAL.AreSottoTavoliAttivi(Me.idTavolo, c) = True Then


                'prima di disattivare i sottotavoli devo controllare che non vi siano sottotavoli occupati!
                If Not ControllaSottoTavoli(Me.idTavolo) Then
                    MsgBox("Alcuni sotto tavoli sono occupati. Non è possibile disabilitare i sotto tavoli", MsgBoxStyle.Information)
                    Exit Sub
                End If

                ' Example: deactivating table 12 sends "SUBTAV:0:12".
                mex = "SUBTAV:" & 0 & ":" & Me.idTavolo
                descrizioneComando = "Disatt. sottotavoli"
                ' The returned id is what TimerTest_Tick will poll for the reply.
                Me.currentIndexMessaggio = Due_OrderManDAL.SendMessageToServer(Nothing, c, -1, -1, "SUBTAV", "", mex, "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)
            Else
                'prima di attivare i sottotavoli verifico che il tavolo sia vuoto altrimenti propongo di spostare la comanda nel primo
                'sotto tavolo
                If Due_OrderManDAL.getRemoteIdComandaFromTavolo(Me.idTavolo) >= 0 Then
                    If MsgBox("Il tavolo è occupato. Spostare la comanda nel primo sotto tavolo?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                        Exit Sub
                    End If
                    Dim idFirstSottoTavolo As Integer
                    ' Takes one sub-table of this master as the server returns it; the query sets
                    ' no ordering.
                    Using objadapter0 As New SqlClient.SqlDataAdapter("Select top(1) idTavolo from PIZ_tabTavoli where idTavoloMaster=@idTavoloMaster", c)
                        objadapter0.SelectCommand.Parameters.Add("@idTavoloMaster", SqlDbType.Int).Value = Me.idTavolo
                        Using objds0 As New DataSet
                            objadapter0.Fill(objds0, "subTavoli")
                            idFirstSottoTavolo = -1
                            If objds0.Tables("subTavoli").Rows.Count Then
                                idFirstSottoTavolo = CInt(objds0.Tables("subTavoli").Rows(0)("idTavolo"))
                            End If
                            ' If the master has no sub-table rows, idFirstSottoTavolo stays -1, no
                            ' move is sent, and activation still goes ahead.
                            If idFirstSottoTavolo <> -1 Then
                                'sposto la comanda 
                                mex = "MCOM:" & idFirstSottoTavolo & ":" & Me.idTavolo
                                Me.currentIndexMessaggio = Due_OrderManDAL.SendMessageToServer(Nothing, c, -1, -1, "MOVECOM", "", mex, "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)
                            End If
                        End Using
                    End Using
                End If

                ' Example: activating table 12 sends "SUBTAV:1:12", after any MCOM message, so
                ' currentIndexMessaggio ends up tracking the SUBTAV message.
                mex = "SUBTAV:" & 1 & ":" & Me.idTavolo
                descrizioneComando = "Attiv. sottotavoli"
                Me.currentIndexMessaggio = Due_OrderManDAL.SendMessageToServer(Nothing, c, -1, -1, "SUBTAV", "", mex, "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when no sub-table of the master is busy, counted in the local SQL CE
    ''' database. A sub-table counts as busy if its stato is not 1, it is being worked on, or it has
    ''' a bill requested or a bill. Any error returns False, which blocks deactivation.
    ''' </summary>
    Private Function ControllaSottoTavoli(ByVal idTavoloMaster As Integer) As Boolean
        Try
            Dim numTavoli As Integer = Due.Data.Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(idTavolo) as numTavoli from PIZ_tabTavoli where idTavoloMaster=" & idTavoloMaster & " and (stato<>1 or onWorking=1 or hasRichiestaConto=1 or conConto=1)", Due_OrderManDAL.GlobalLocalDbConnection, 0)

            If numTavoli > 0 Then
                Return False
            End If
            Return True
        Catch ex As Exception
            _log.Error("ControllaSottoTavoli: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Destination list for the move tab. The query drops tables with active sub-tables. Of the
    ''' rest, a standalone table (idTavoloMaster -1 or NULL) is always listed, and a sub-table only
    ''' when its master has sub-tables active. Because rows can be skipped, ids are stored at
    ''' cboTavoloDest.Items.Count - 1, the index of the item just added, not at row index i.
    ''' </summary>
    Public Sub AggiornaTavoloSpostaComandaDest(ByVal IdSala As Integer)
        Dim i, idTavoloMaster As Integer
        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        ' The chosen destination table is cleared to 0, since the list it came from is being
        ' replaced.
        IdTavoloDest = Nothing

        'escludo dalla selezione i tavoli in uso e quelli con sottotavoli attivi, poiche' non si puo' spostare una comanda
        'in un tavolo con sottotavoli attivi
        Using objadapter As New SqlClient.SqlDataAdapter("SELECT IdTavolo,idTavoloMaster,DescrizioneTavolo,MaxCoperti From PIZ_TabTAvoli WHERE sottoTavoliAttivi=0 and PIZ_TabTAvoli.onWorking=0 and (PIZ_TabTAvoli.conConto=0 or PIZ_TabTAvoli.conConto is null) and (((PIZ_TabTAvoli.Stato)=1 or (PIZ_TabTAvoli.Stato)=4 or (PIZ_TabTAvoli.Stato)=2 or (PIZ_TabTAvoli.Stato)=5) AND ((PIZ_TabTAvoli.DescrizioneTavolo) Is Not Null) AND ((PIZ_TabTAvoli.DescrizioneTavolo) <> '') AND ((PIZ_TabTAvoli.Idsala)=@IdSala)) order by ordinamentoPDA asc", c)
            objadapter.SelectCommand.Parameters.Add("@IdSala", SqlDbType.Int).Value = IdSala
            Using objDataSet As New DataSet
                objadapter.Fill(objDataSet, "Tavoli")
                'preparo la lista dei tavoli master attivi
                m_tavoliMasterAttivi = New Collection
                Me.cboTavoloDest.Items.Clear()
                For i = 0 To objDataSet.Tables("Tavoli").Rows.Count - 1
                    'se idTavoloMaster è -1 allora è valido altrimenti prendo in considerazione il valore del tavolo master solo
                    'se il tavolo master è attivo
                    If Not IsDBNull(objDataSet.Tables("Tavoli").Rows(i).Item("idTavoloMaster")) Then

                        idTavoloMaster = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("idTavoloMaster"))
                        If idTavoloMaster <> -1 Then

                            ' IsTavoloMasterDisattivo returns the master's SottoTavoliAttivi flag:
                            ' True maps to -1 (listed), False maps to 0 (skipped). Example:
                            ' sub-table 41 of master 40 is listed when master 40 has
                            ' sottoTavoliAttivi = 1, and hidden when it is 0.
                            If IsTavoloMasterDisattivo(idTavoloMaster) Then
                                idTavoloMaster = -1
                            Else
                                idTavoloMaster = 0
                            End If
                        End If

                    Else
                        idTavoloMaster = -1
                    End If

                    If idTavoloMaster = -1 Then
                        Me.cboTavoloDest.Items.Add(objDataSet.Tables("Tavoli").Rows(i).Item("DescrizioneTavolo"))
                        Me.TavoliDest(Me.cboTavoloDest.Items.Count - 1) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("IdTavolo"))
                        Me.CopertiDest(Me.cboTavoloDest.Items.Count - 1) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("MaxCoperti"))
                    End If
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Returns the master's sottoTavoliAttivi value: from the cache when present, otherwise from
    ''' the remote server, and then cached. A NULL value is cached as False. A missing master row
    ''' returns False without caching, so it is queried again on the next call.
    ''' </summary>
    Private Function IsTavoloMasterDisattivo(ByVal idTavoloMaster As Integer) As Boolean
        Dim sottoTavoliAttivi As Boolean
        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        ' Collection keys must be strings, hence the "T_" prefix on the numeric id; Contains with
        ' a key tests the keyed entries.
        If Me.m_tavoliMasterAttivi.Contains("T_" & idTavoloMaster) Then
            Return CBool(m_tavoliMasterAttivi("T_" & idTavoloMaster))
        Else

            Using objAdapter As New SqlClient.SqlDataAdapter("Select sottoTavoliAttivi from PIZ_tabTavoli where idTavolo=@idTavolo", c)
                objAdapter.SelectCommand.Parameters.Add("@idTavolo", SqlDbType.Int).Value = idTavoloMaster
                Using objds As New DataSet
                    objAdapter.Fill(objds, "attivo")
                    If objds.Tables("attivo").Rows.Count Then
                        If Not IsDBNull(objds.Tables("attivo").Rows(0)("sottoTavoliAttivi")) Then
                            sottoTavoliAttivi = CBool(objds.Tables("attivo").Rows(0)("sottoTavoliAttivi"))
                        End If
                        Me.m_tavoliMasterAttivi.Add(sottoTavoliAttivi, "T_" & idTavoloMaster)
                    Else
                        sottoTavoliAttivi = False
                    End If
                    Return sottoTavoliAttivi
                End Using
            End Using
        End If
    End Function

    ''' <summary>
    ''' Origin list for the merge tab: standalone tables (idTavoloMaster -1, no active sub-tables)
    ''' with stato 1, not being worked on and with no bill, filled into Tavoli and Coperti by row
    ''' index.
    ''' </summary>
    Private Sub AggiornaTavolo(ByVal IdSala As Integer)
        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        'escludo dalla selezione i tavoli con sotto tavoli poichè  non si può unire un tavolo con sottotavoli
        Using objadapter As New SqlClient.SqlDataAdapter("SELECT IdTavolo,DescrizioneTavolo,MaxCoperti From PIZ_TabTAvoli WHERE PIZ_TabTAvoli.idTavoloMaster=-1 and PIZ_TabTAvoli.sottoTavoliAttivi=0 and (((PIZ_TabTAvoli.Stato)=1) AND ((PIZ_TabTAvoli.DescrizioneTavolo) Is Not Null) AND ((PIZ_TabTAvoli.onWorking)=0) AND ((PIZ_TabTAvoli.DescrizioneTavolo) <> '') AND ((PIZ_TabTAvoli.Idsala)=@IdSala)) and (PIZ_TabTAvoli.conConto=0 or PIZ_TabTAvoli.conConto is null) order by ordinamentoPDA asc", c)
            objadapter.SelectCommand.Parameters.Add("@IdSala", SqlDbType.Int).Value = IdSala
            Using objDataSet As New DataSet
                objadapter.Fill(objDataSet, "Tavoli")
                Me.cboTavolo.Items.Clear()
                For i As Integer = 0 To objDataSet.Tables("Tavoli").Rows.Count - 1
                    Me.cboTavolo.Items.Add(objDataSet.Tables("Tavoli").Rows(i).Item("DescrizioneTavolo"))
                    Me.Tavoli(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("IdTavolo"))
                    Me.Coperti(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("MaxCoperti"))
                Next
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Split-tab list: tables of the room that appear in PIZ_TabTAvoliuniti, matched on both table
    ''' and room id, leaving out stato 3, 6 and 12. DISTINCT keeps one row per table when the join
    ''' yields several, so combo index and array index stay one-to-one.
    ''' </summary>
    Public Sub AggiornaTavoloUnito(ByVal IdSala As Integer)
        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        Using objadapter As New SqlClient.SqlDataAdapter("Select distinct PIZ_TabTAvoli.idtavolo, PIZ_tabTavoli.ordinamentoPDA, PIZ_TabTAvoli.idsala, PIZ_TabTAvoli.descrizionetavolo, PIZ_TabTAvoli.stato, PIZ_TabTAvoli.maxcoperti from PIZ_TabTAvoliuniti, PIZ_TabTAvoli where PIZ_TabTAvoliuniti.idtavolo=PIZ_TabTAvoli.idtavolo and PIZ_TabTAvoliuniti.idsala=PIZ_TabTAvoli.idsala and (PIZ_TabTAvoli.stato<>3 and PIZ_TabTAvoli.stato<>6 and PIZ_TabTAvoli.stato<>12) and PIZ_TabTAvoli.idsala=@IdSala order by ordinamentoPDA asc", c)
            objadapter.SelectCommand.Parameters.Add("@IdSala", SqlDbType.Int).Value = IdSala
            Using objDataSet As New DataSet
                objadapter.Fill(objDataSet, "Tavoli")
                Me.cboTavolo.Items.Clear()
                For i As Integer = 0 To objDataSet.Tables("Tavoli").Rows.Count - 1
                    Me.cboTavolo.Items.Add(objDataSet.Tables("Tavoli").Rows(i).Item("DescrizioneTavolo"))
                    Me.Tavoli(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("IdTavolo"))
                    Me.Coperti(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("MaxCoperti"))
                Next
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Destination list for the merge tab: standalone tables without active sub-tables, with stato
    ''' 0, 1, 2, 4 or 5, not being worked on, with no bill, in the chosen room. idTavoloOrigine is
    ''' excluded so a table cannot be merged into itself; while no origin is picked it is 0.
    ''' </summary>
    Public Sub AggiornaTavoloDest(ByVal IdSala As Integer, ByVal idTavoloOrigine As Integer)
        Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        Using objadapter As New SqlClient.SqlDataAdapter("SELECT IdTavolo,DescrizioneTavolo,MaxCoperti From PIZ_TabTAvoli WHERE PIZ_TabTAvoli.idTavoloMaster=-1 and PIZ_TabTAvoli.sottoTavoliAttivi=0 AND ((( (PIZ_TabTAvoli.Stato)=0) OR ((PIZ_TabTAvoli.Stato)=2) OR ((PIZ_TabTAvoli.Stato)=4) OR ((PIZ_TabTAvoli.Stato)=5) OR ((PIZ_TabTAvoli.Stato)=1)) AND (PIZ_TabTAvoli.conConto=0 or PIZ_TabTAvoli.conConto is null) and ((PIZ_TabTAvoli.onWorking)=0) AND ((PIZ_TabTAvoli.DescrizioneTavolo) Is Not Null) AND ((PIZ_TabTAvoli.DescrizioneTavolo) <> '') AND ((PIZ_TabTAvoli.Idsala)=@IdSala) AND ((PIZ_TabTAvoli.idTavolo)<>@idTavoloOrigine)) order by ordinamentoPDA asc", c)
            objadapter.SelectCommand.Parameters.Add("@IdSala", SqlDbType.Int).Value = IdSala
            objadapter.SelectCommand.Parameters.Add("@idTavoloOrigine", SqlDbType.Int).Value = idTavoloOrigine

            Using objDataSet As New DataSet
                objadapter.Fill(objDataSet, "Tavoli")
                Me.cboTavoloDest.Items.Clear()
                For i As Integer = 0 To objDataSet.Tables("Tavoli").Rows.Count - 1
                    Me.cboTavoloDest.Items.Add(objDataSet.Tables("Tavoli").Rows(i).Item("DescrizioneTavolo"))
                    Me.TavoliDest(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("IdTavolo"))
                    Me.CopertiDest(i) = CInt(objDataSet.Tables("Tavoli").Rows(i).Item("MaxCoperti"))
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' After a server ping, reloads the destination tables for the chosen destination room; if the
    ''' ping fails the handler returns and nothing changes. Tab 0 uses the merge rules and excludes
    ''' the current origin table; every other tab uses the move rules. IdSalaDest is stored only
    ''' after a successful load and reset to 0 on error.
    ''' </summary>
    Private Sub cboSalaDest_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSalaDest.SelectedIndexChanged
        If Not NET.Due_NetUtils.PingServer("cboSalaDest_SelectedIndexChanged", True) Then
            Exit Sub
        End If

        Try
            'aggiorno il tavolo 
            If Me.TabControl1.SelectedIndex = 0 Then 'unione
                AggiornaTavoloDest(sale(Me.cboSalaDest.SelectedIndex), Me.idTavolo)
            Else
                AggiornaTavoloSpostaComandaDest(sale(Me.cboSalaDest.SelectedIndex))
            End If
            Me.IdSalaDest = sale(Me.cboSalaDest.SelectedIndex)
        Catch ex As Exception
            _log.Error("cboSalaDest_SelectedIndexChanged: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Me.IdSalaDest = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Chosen origin and destination table ids and their MaxCoperti values; 0 means none chosen.
    ''' </summary>
    Private idTavolo As Integer
    Private IdTavoloDest As Integer
    Private CopertiTav, CopertiTavDest As Integer

    ''' <summary>
    ''' Copies the id and covers of the picked origin table out of the parallel arrays, then
    ''' refreshes what depends on it. On tab 0 it reloads the merge destinations so the new origin
    ''' drops out of that list. On tab 3 the caption shows whether the next press activates or
    ''' deactivates. On tabs 1 and 2 it reloads the move destinations. If the arrays cannot be read,
    ''' both values fall back to 0.
    ''' </summary>
    Private Sub CboTavolo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTavolo.SelectedIndexChanged
        If Not NET.Due_NetUtils.PingServer("CboTavolo_SelectedIndexChanged", True) Then
            Exit Sub
        End If


        Try

            idTavolo = Tavoli(Me.cboTavolo.SelectedIndex)
            CopertiTav = Coperti(Me.cboTavolo.SelectedIndex)

            If Me.TabControl1.SelectedIndex = 0 Then
                ' IdSalaDest stays 0 until a destination room has been picked, so until then this
                ' query runs for room 0.
                AggiornaTavoloDest(Me.IdSalaDest, Me.idTavolo)
            ElseIf Me.TabControl1.SelectedIndex = 3 Then 'sottotavoli:aggiorno la descrizione del comando di attivazione
                If HasSottoTavoliAttivi(Me.cboTavolo.SelectedIndex) Then
                    Me.cmdGestioneTavoli.Text = "Disattiva SottoTavoli"
                Else
                    Me.cmdGestioneTavoli.Text = "Attiva SottoTavoli"
                End If
                'end sottotavoli
            Else
                AggiornaTavoloSpostaComandaDest(Me.IdSalaDest)
            End If
        Catch ex As Exception
            idTavolo = Nothing
            CopertiTav = Nothing
            _log.Error("CboTavolo_SelectedIndexChanged: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the picked destination table id and covers from TavoliDest and CopertiDest; both fall
    ''' back to 0 if the index is out of range, such as -1 after the list is cleared.
    ''' </summary>
    Private Sub cboTavoloDest_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboTavoloDest.SelectedIndexChanged
        If Not NET.Due_NetUtils.PingServer("cboTavoloDest_SelectedIndexChanged", True) Then
            Exit Sub
        End If

        Try

            IdTavoloDest = TavoliDest(Me.cboTavoloDest.SelectedIndex)
            Me.CopertiTavDest = CopertiDest(Me.cboTavoloDest.SelectedIndex)
        Catch ex As Exception
            IdTavoloDest = Nothing
            Me.CopertiTavDest = Nothing
            _log.Error("cboTavoloDest_SelectedIndexChanged: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the action for the current tab: checks the user's permission and required selections,
    ''' sends the command text, waits for the server's reply and closes the form. A failed check
    ''' shows a message and returns before the wait, leaving the form open. An error caught inside a
    ''' tab's own Try is logged, and the code still goes on to wait and close.
    ''' </summary>
    Private Sub cmdGestioneTavoli_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If Not NET.Due_NetUtils.PingServer("cmdGestioneTavoli_Click", True) Then
                Exit Sub
            End If


            ' Reset to 0 because the wait loop in WaitForServerAnswer runs until the reply sets
            ' it.
            EasyPDAGlobal.RispostaStampaVeloce = 0
            Dim Mex As String = ""
            Dim descrizioneComando As String = ""

            ' One remote connection is opened per press and handed to every SendMessageToServer
            ' call made for it.
            Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()

            Select Case Me.TabControl1.SelectedIndex
                Case 0 'unione
                    If Not Due_PermessiHandler.CanExecute(Due_Operazione.UNISCI_TAVOLI) Then
                        MsgBox("L'utente non può eseguire l'operazione.", MsgBoxStyle.Exclamation, "easyPDA")
                        Exit Sub
                    End If

                    ' Any of the four ids still 0 (Nothing) means that selection is missing.
                    If Me.IdSala = Nothing Or Me.IdSalaDest = Nothing Or Me.idTavolo = Nothing Or Me.IdTavoloDest = Nothing Then
                        MsgBox("Devi selezionare tutti i parametri")
                        Exit Sub
                    End If
                    ' Destination first, origin second: merging table 3 into table 7 sends
                    ' "UTAV:7:3".
                    Mex = "UTAV:" & IdTavoloDest & ":" & idTavolo
                    descrizioneComando = "Unione tavoli"
                    Me.currentIndexMessaggio = Due_OrderManDAL.SendMessageToServer(Nothing, c, -1, -1, "UTAV", "", Mex, "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)


                Case 1 'separazione
                    If Not Due_PermessiHandler.CanExecute(Due_Operazione.SEPARA_TAVOLI) Then
                        MsgBox("L'utente non può eseguire l'operazione.", MsgBoxStyle.Exclamation, "easyPDA")
                        Exit Sub
                    End If

                    If Me.IdSala = Nothing Or Me.idTavolo = Nothing Then
                        MsgBox("Devi impostare tutti i parametri presenti nella schermata.", MsgBoxStyle.Exclamation)
                        Exit Sub
                    End If

                    Try
                        ' The table's current status is read before splitting; 2, 5 or 11 stop the
                        ' split with the message that its order is not empty.
                        Dim statoTav As Integer = Due_OrderManDAL.GetStatoTavolo(Me.IdSala, Me.idTavolo)
                        If statoTav = 5 Or statoTav = 2 Or statoTav = 11 Then
                            MsgBox("La comanda del tavolo selezionato non è vuota. Svuota la comanda e riprova.", MsgBoxStyle.Exclamation)
                            Exit Sub
                        End If

                        ' Example: splitting table 3 sends "STAV:3".
                        Mex = "STAV:" & idTavolo
                        descrizioneComando = "Separazione tavoli"
                        Me.currentIndexMessaggio = Due_OrderManDAL.SendMessageToServer(Nothing, c, -1, -1, "STAV", "", Mex, "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)

                    Catch ex As Exception
                        _log.Error("cmdGestioneTavoli_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                    End Try


                Case 2
                    'BOOK 2: SPOSTA
                    Try
                        If Not Due_PermessiHandler.CanExecute(Due_Operazione.SPOSTA_TAVOLO) Then
                            MsgBox("L'utente non può eseguire l'operazione.", MsgBoxStyle.Exclamation, "easyPDA")
                            Exit Sub
                        End If

                        If Me.IdSala = Nothing Or Me.IdSalaDest = Nothing Or Me.idTavolo = Nothing Or Me.IdTavoloDest = Nothing Then
                            MsgBox("Devi selezionare tutti i parametri")
                            Exit Sub
                        End If

                        ' This guard is needed because the move destination list does not leave
                        ' out the origin table.
                        If Me.idTavolo = Me.IdTavoloDest Then
                            MsgBox("Impossibile spostare una comanda sullo stesso tavolo.", MsgBoxStyle.Exclamation, "easyPDA")
                            Exit Sub
                        End If

                        ' A destination that already holds an order is accepted only after the
                        ' user confirms.
                        If Due_OrderManDAL.getRemoteIdComandaFromTavolo(Me.IdTavoloDest) >= 0 Then
                            If MsgBox("Il tavolo di destinazione è occupato. Continuare?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                                Exit Sub
                            End If
                        End If

                        ' Same destination:origin order as merge, so "MCOM:7:3" moves the order of
                        ' table 3 to table 7.
                        Mex = "MCOM:" & IdTavoloDest & ":" & idTavolo
                        descrizioneComando = "Sposta comanda"
                        ' Read before the MOVECOM message is sent, while the origin table still
                        ' holds the order, so the notification can name it.
                        Dim idComandaSpostata As Integer = Due_OrderManDAL.getRemoteIdComandaFromTavolo(Me.idTavolo)
                        Me.currentIndexMessaggio = Due_OrderManDAL.SendMessageToServer(Nothing, c, -1, -1, "MOVECOM", "", Mex, "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)

                        ' The notification is a separate message addressed to the destination
                        ' table and room. Its returned id is ignored, so the wait below still
                        ' tracks the MOVECOM message.
                        If MessageBox.Show("Notificare lo spostamento ai centri di produzione della comanda?", "Attenzione!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                            'SPOSTAMENTO COMANDA
                            Dim messaggio As String = "Comanda " & idComandaSpostata & " spostata da: " & vbCrLf & getDescrizioneSalaTavolo(IdSala, Me.idTavolo) & " a: " & vbCrLf & getDescrizioneSalaTavolo(Me.IdSalaDest, Me.IdTavoloDest)

                            Due_OrderManDAL.SendMessageToServer(Nothing, c, Me.IdTavoloDest, Me.IdSalaDest, "N_MCOMANDA", messaggio, "", "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)
                        End If
                    Catch ex As Exception
                        _log.Error("cmdGestioneTavoli_Click (0): " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                    End Try

                Case 3 'sottoTavoli: attivazione

                    Try
                        ' This tab checks the RISTORNO_PRODOTTI permission before toggling
                        ' sub-tables.
                        If Not Due_PermessiHandler.CanExecute(Due_Operazione.RISTORNO_PRODOTTI) Then
                            MsgBox("L'utente non può eseguire l'operazione.", MsgBoxStyle.Exclamation, "easyPDA")
                            Exit Sub
                        End If
                        If Me.IdSala = Nothing Or Me.idTavolo = Nothing Then
                            MsgBox("Devi selezionare tutti i parametri")
                            Exit Sub
                        End If
                        'CHECK WHETHER A TAVOLO HAS SUBTAVOLI
                        'if no then return
                        AttivaSottoTavoli(descrizioneComando)
                        ' Clears the room combo's text after the toggle.
                        Me.cboSala.Text = ""
                    Catch ex As Exception
                        _log.Error("cmdGestioneTavoli_Click (1): " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                    End Try

                    'end sottotavoli
            End Select
            _log.Debug("cmdGestioneTavoli_Click (BEFORE WAIT)")
            ' The empty string fills dataOraInvioMessaggio; descrizioneComando becomes the wait
            ' dialog's caption.
            Me.WaitForServerAnswer("", descrizioneComando)
            _log.Debug("cmdGestioneTavoli_Click (AFTER WAIT)")
            ' Tag True marks that the action went through the server round trip; AnnullaBtn sets
            ' False instead.
            Me.Tag = True
            Me.Close()


        Catch ex As Exception
            _log.Error("cmdGestioneTavoli_Click (2): " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Me.Tag = False
        End Try
    End Sub


    ''' <summary>
    ''' Starts TimerTest, shows frmWait modally, then spins on RispostaStampaVeloce with DoEvents
    ''' until TimerTest_Tick sets it to 1. The timer keeps ticking during the modal dialog and the
    ''' loop because both pump the same message loop. Finally it reports success or failure from
    ''' resultOperazione and stops the timer.
    ''' </summary>
    Private Sub WaitForServerAnswer(ByVal dataOraInvioMessaggio As String, ByVal descrizioneComando As String)
        Try
            Me.TimerTest.Enabled = True
            erroreStampa = False
            Dim formWait As New frmWait(String.Empty, descrizioneComando)

            ' Reset before the dialog, so a reply to an earlier command cannot leave it True.
            resultOperazione = False

            formWait.ShowDialog()

            While RispostaStampaVeloce = 0
                Application.DoEvents()
            End While

            Me.TimerTest.Enabled = False

            ' In both cases the message tells the user the device will now resynchronise the rooms
            ' and tables.
            If resultOperazione Then
                MsgBox("Operazione eseguita con successo. Ora il palmare risincronizzerà lo stato sale e tavoli. Attendere il completamento.", MsgBoxStyle.Information)
            Else
                MsgBox("Operazione non eseguita. Verificare sul punto cassa. Ora il palmare risincronizzerà lo stato sale e tavoli. Attendere il completamento.", MsgBoxStyle.Critical)
            End If

        Catch ex As Exception
            _log.Error("WaitForServerAnswer: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            TimerTest.Enabled = False
        End Try
    End Sub
    ''' <summary>
    ''' Builds a two-line description, "     Tavolo: X" then "     Sala: Y", from the local SQL CE
    ''' database, not the remote server. Returns an empty string when no row matches, when either
    ''' value is NULL, or when the query fails.
    ''' </summary>
    Private Function getDescrizioneSalaTavolo(ByVal idSala As Integer, ByVal idTavolo As Integer) As String
        Dim strMex As String
        Try
            Using cmd As New SqlCeDataAdapter("SELECT PIZ_tabSale.descrizioneSala, PIZ_tabTavoli.descrizioneTavolo FROM PIZ_tabSale INNER JOIN PIZ_tabTavoli ON PIZ_tabSale.idSala = PIZ_tabTavoli.idSala WHERE PIZ_tabTavoli.idTavolo=@idTavolo AND PIZ_tabTavoli.idSala=@idSala", Due_OrderManDAL.GlobalLocalDbConnection)
                cmd.SelectCommand.Parameters.Add("@idTavolo", SqlDbType.Int).Value = idTavolo
                cmd.SelectCommand.Parameters.Add("@idSala", SqlDbType.Int).Value = idSala
                Using ds As New DataSet
                    cmd.Fill(ds, "descrizioni")
                    If ds.Tables("descrizioni").Rows.Count Then
                        ' And, not AndAlso, evaluates both IsDBNull checks; text is built only
                        ' when neither value is NULL.
                        If Not IsDBNull(ds.Tables("descrizioni").Rows(0).Item("descrizioneSala")) And Not IsDBNull(ds.Tables("descrizioni").Rows(0).Item("descrizioneTavolo")) Then
                            strMex = "     Tavolo: " & CStr(ds.Tables("descrizioni").Rows(0).Item("descrizioneTavolo")) & vbCrLf & "     Sala: " & CStr(ds.Tables("descrizioni").Rows(0).Item("descrizioneSala"))
                        Else
                            strMex = ""
                        End If
                    Else
                        strMex = ""
                    End If

                End Using
            End Using
        Catch ex As Exception
            strMex = ""
            _log.Error("getDescrizioneSalaTavolo: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

        Return strMex
    End Function

    ''' <summary>
    ''' This is the handler wired to the button; it pings the server and then calls
    ''' cmdGestioneTavoli_Click, which runs its own ping as well.
    ''' </summary>
    Private Sub cmdGestioneTavoli_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGestioneTavoli.Click
        Try
            If Not NET.Due_NetUtils.PingServer("cmdGestioneTavoli_Click_1", True) Then
                Exit Sub
            End If

            cmdGestioneTavoli_Click(sender, e)
        Catch ex As Exception
            _log.Error("cmdGestioneTavoli_Click_1: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Polls the remote piz_Messaggi row whose id is currentIndexMessaggio. The timer is switched
    ''' off on entry, so no further tick fires while this one runs, even while its error box is
    ''' open. It is switched back on unless the row has TipoMessaggio "OPRESULT". That reply sets
    ''' RispostaStampaVeloce to 1, ending the wait loop, and Messaggio1 "OK" or "NOTOK" sets the
    ''' outcome.
    ''' </summary>
    Private Sub TimerTest_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTest.Tick
        Me.TimerTest.Enabled = False


        Try

            Dim c As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
            Using objAdapter As New SqlClient.SqlDataAdapter("Select TipoMessaggio,Messaggio1 from piz_Messaggi where id=@id", c)
                objAdapter.SelectCommand.Parameters.Add("@id", SqlDbType.Int).Value = currentIndexMessaggio


                Using objDataSet As New DataSet
                    objAdapter.Fill(objDataSet, "ConfermaStampa")
                    If objDataSet.Tables("ConfermaStampa").Rows.Count > 0 Then
                        If CStr(objDataSet.Tables(0).Rows(0).Item("TipoMessaggio")) = "OPRESULT" Then
                            RispostaStampaVeloce = 1
                            ' A NULL or unrecognised Messaggio1 leaves resultOperazione at the
                            ' False set before waiting, so it is reported as failure.
                            If objDataSet.Tables(0).Rows(0).Item("Messaggio1") IsNot DBNull.Value Then
                                If CStr(objDataSet.Tables(0).Rows(0).Item("Messaggio1")) = "OK" Then
                                    Me.resultOperazione = True
                                ElseIf CStr(objDataSet.Tables(0).Rows(0).Item("Messaggio1")) = "NOTOK" Then
                                    Me.resultOperazione = False
                                End If
                            End If
                            Me.TimerTest.Enabled = False
                        Else
                            Me.TimerTest.Enabled = True
                        End If
                    Else
                        Me.TimerTest.Enabled = True
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' On error the message is shown and polling resumes, so a passing network failure does
            ' not end the wait.
            _log.Error("TimerTest_Tick: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due.Utils.Due_ReflectionUtils.GetReadableMessage(ex))
            Me.TimerTest.Enabled = True
        End Try

    End Sub
    Private m_segnale_SogliaBlocco As Integer
    Private m_segnale_SogliaAttenzione As Integer
    Private _sqlCopier As EasyPDA_SQL.Due.EasyPDA.Data.Due_DbSynchronizer



    ''' <summary>
    ''' -1 means no message has been sent yet; each SendMessageToServer call overwrites it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        currentIndexMessaggio = -1
    End Sub

    Private Sub frmTavoli_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Up Then
        End If

        If e.KeyCode = Keys.Down Then
        End If

        If e.KeyCode = Keys.Left Then
        End If

        If e.KeyCode = Keys.Right Then
        End If


        If e.KeyCode = Keys.Enter Then
        End If
    End Sub

    ''' <summary>
    ''' Cancel: Tag False marks that no action ran, then the form closes.
    ''' </summary>
    Private Sub AnnullaBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnnullaBtn.Click
        Me.Tag = False
        Me.Close()
    End Sub
End Class
