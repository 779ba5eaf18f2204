' Handles the current order line and the print requests of the order form. TimerTest polls the
' remote piz_Messaggi row whose id is _currentIndexStampa until it reports STAMPAOK, then fills
' the shared print-error fields of EasyPDAGlobal and sets RispostaStampaVeloce to 1. The line
' methods delete a line or change its quantity in the local PIZ_tabComande table, refusing changes
' to printed lines unless the user holds the matching permission. The menu handlers first ping the
' server, then empty the order, send it and open frmStampa, or delegate to cmdStampa_Click,
' closing the form once RispostaStampaVeloce is 1.
#Region "Imports"

Imports EasyPDA_SQL.Due.EasyPDA.Data

Imports Due.Utils
Imports Due.Data
Imports EasyPDA_Environment
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe

Imports EasyPDA_NET.Due.NET
Imports EasyPDA_BO.Due.EasyPDA.BO

Imports Due.CF.Components

Imports log4net

Imports EasyPDA_Security
#End Region

Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form

#Region "Fields"

    ''' <summary>
    ''' Shared by every FormComanda instance, so all log entries from this partial class go to the
    ''' same logger.
    ''' </summary>
    Private Shared _log As ILog = LogManager.GetLogger(GetType(FormComanda))

#End Region

#Region "Controls"

#End Region

#Region "Private"
    Private Sub TimerTest_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTest.Tick
        ' The timer is stopped while the query runs so ticks cannot overlap. It is turned back on
        ' only when the answer is not yet STAMPAOK or an exception occurs, so a failed ping leaves
        ' polling stopped.
        Me.TimerTest.Enabled = False
        Try
            If Not Due_NetUtils.PingServer("TimerTest_Tick", True) Then Exit Sub
            Dim con As SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection
            Using da As New SqlClient.SqlDataAdapter("Select TipoMessaggio,Messaggio1 from piz_Messaggi where id=" & _currentIndexStampa, con)
                Using ds As New DataSet
                    da.Fill(ds, "ConfermaStampa")
                    ' No row for the id counts as a failed print and ends polling. A row with any
                    ' type other than STAMPAOK means the server has not answered yet, so the timer
                    ' is re-armed.
                    If ds.Tables("ConfermaStampa").Rows.Count > 0 Then
                        If CStr(ds.Tables(0).Rows(0).Item("TipoMessaggio")) = "STAMPAOK" Then
                            Dim _erroriWS As String
                            _erroriWS = ""
                            If Not IsDBNull(ds.Tables(0).Rows(0).Item("Messaggio1")) Then
                                _erroriWS = ds.Tables(0).Rows(0).Item("Messaggio1")
                                ' Takes the code before the first "<L>" and strips every "<". For
                                ' "<STAMPA_CARTAES<L>x", InStr gives 16, Mid keeps
                                ' "<STAMPA_CARTAES<", and the result is "STAMPA_CARTAES". Without
                                ' "<L>" InStr gives 0, str is empty and the print counts as
                                ' successful.
                                Dim str As String = Replace(Mid(_erroriWS, 1, InStr(_erroriWS, "<L>")), "<", "")
                                EasyPDAGlobal.stringaErroreStampa = ""
                                ' The four printer codes are handled alike. The interim "Errore:"
                                ' text is replaced below by the text built from the message tail.
                                If LCase(str) = "stampa_prnnonatt" Then
                                    EasyPDAGlobal.erroreStampa = True
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                ElseIf LCase(str) = "stampa_copalz" Then
                                    EasyPDAGlobal.erroreStampa = True
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                ElseIf LCase(str) = "stampa_cartaquasies" Then
                                    EasyPDAGlobal.erroreStampa = True
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                ElseIf LCase(str) = "stampa_cartaes" Then
                                    EasyPDAGlobal.erroreStampa = True
                                    EasyPDAGlobal.stringaErroreStampa = "Errore: "
                                    EasyPDAGlobal.stringaErroreStampa = Mid(EasyPDAGlobal.stringaErroreStampa, 1, Len(EasyPDAGlobal.stringaErroreStampa) - 1)
                                Else
                                    EasyPDAGlobal.erroreStampa = False
                                    EasyPDAGlobal.stringaErroreStampa = "Stampa eseguita correttamente."
                                End If
                            End If
                            ' For an error, the part of Messaggio1 from "<L>" on, marker included,
                            ' is turned into the message text by GetStringaErroreStampanti.
                            If EasyPDAGlobal.erroreStampa Then
                                EasyPDAGlobal.stringaErroreStampa = EasyPDA_Utils.Utility.GetStringaErroreStampanti(Mid(_erroriWS, InStr(_erroriWS, "<L>")))
                            End If

                            ' Marks the print exchange as answered. mnuPrintPers_Click_1 reads
                            ' this value after frmStampa closes to decide whether to leave the
                            ' form.
                            EasyPDAGlobal.RispostaStampaVeloce = 1
                            TimerTest.Enabled = False
                        Else
                            TimerTest.Enabled = True
                        End If
                    Else
                        EasyPDAGlobal.RispostaStampaVeloce = 1
                        MsgBox("Errore nella stampa. Procedura interrotta", MsgBoxStyle.OkOnly)
                        TimerTest.Enabled = False
                    End If
                End Using
            End Using
        Catch ex As Exception
            _log.Error("TimerTest_Tick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            ' Any exception keeps polling alive, so a transient database error is retried on the
            ' next tick.
            TimerTest.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Returns False, by default or explicitly, when there are no lines or the deletion is refused.
    ''' The variation flag and the description passed to EliminaRiga come from
    ''' _listaDettaglioCurrentRowIndex, while the line id comes from _listArticoliIndexStored.
    ''' </summary>
    Private Function EliminaRigaCorrente(ByVal isRigaLibera As Boolean) As Boolean
        If _comandaDS.Rows.Count = 0 Then Exit Function
        Dim isVariazione As Boolean = _comandaDS.Rows(_listaDettaglioCurrentRowIndex).IsVariazione
        Dim idRiga As Integer = _comandaDS.Rows(_listArticoliIndexStored).IdRiga
        Dim riga = _comandaDS.Rows(_listArticoliIndexStored).Descrizione

        ' Free lines skip the printed check. Other lines are refused only when they are printed
        ' and the user lacks EliminazionePietanzaStampata.
        If (Not isRigaLibera AndAlso Due_OrderManDAL.isRigaStampata(idRiga, _idcomanda) AndAlso Not Due_PermessiHandler.CanExecute(Due_Operazione.EliminazionePietanzaStampata)) Then

            _log.Info("La riga '" & riga & "' (ID=" & idRiga & ") della comanda " & _idcomanda & "  è già stata stampata")
            ' Dumps the local order table to the debug log to help trace why the line counted as
            ' printed.
            _log.Debug(Due_OrderManDAL.LocalRecordsToString("PIZ_tabComande"))
            Dim errorMessage As String = "Impossibile eseguire l'operazione. La riga '" & riga & " della comanda è già stata stampata, e l'utente non è autorizzato ad eseguire l'operazione"
            MsgBox(errorMessage, MsgBoxStyle.Exclamation, "easyPDA")
            Return False
        End If

        EliminaRiga(idRiga, isVariazione, _comandaDS.Rows(_listaDettaglioCurrentRowIndex).Descrizione, isRigaLibera)

        ' Counts the lines left for this order and table in the local database, with 0 as the
        ' fallback. When none remain, _idcomanda is reset to 0 so the form no longer points at an
        ' empty order.
        Dim nRighe As Integer = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(*) as nRighe from PIZ_tabComande where idComanda=" & _idcomanda & " AND IDTAVOLO=" & _idtavolo, Due_OrderManDAL.GlobalLocalDbConnection, 0)
        If nRighe = 0 Then
            _idcomanda = 0
        End If
        txtVisoreBold.Text = ""
        txtVisoreIngredienti.Text = ""
        Return True
    End Function

    ''' <summary>
    ''' Two modes. With _modIndiceListaArticoli set, it inserts the dish selected in grdPietanze.
    ''' Otherwise it adds to the quantity of the stored line. Errors are logged and rethrown.
    ''' </summary>
    Private Function aggiungi() As Boolean
        ' Exits before the Try, so _comandaModificata stays unchanged when there is neither a grid
        ' selection mode nor a selected detail row.
        If (Not _modIndiceListaArticoli And _listaDettaglioCurrentRowIndex = -1) Then Exit Function
        Try
            If _modIndiceListaArticoli Then
                If grdPietanze.Rows.Count > 0 Then
                    If Not grdPietanze.SelectedCell.Data Is Nothing Then
                        Try
                            inserisciArticoloFromGridPietanze()
                        Catch ex As Exception
                            _log.Error("Errore recuperato e rilanciato (1):" & Due_ReflectionUtils.GetReadableMessage(ex), ex)
                            Throw ex
                        Finally
                            ' Grid mode is cleared whether or not the insertion succeeds.
                            _modIndiceListaArticoli = False
                        End Try
                    End If
                End If
            Else
                If _comandaDS.Rows.Count = 0 Then Exit Function
                Dim idRiga As Integer = _comandaDS.Rows(_listArticoliIndexStored).IdRiga
                If isVariazione(idRiga) Then Exit Function
                Dim quantita As Double = 1
                ' A numeric display such as "3" adds 3. Empty or non-numeric text adds 1.
                ' Variation lines are never changed here.
                If IsNumeric(txtVisoreBold.Text) Then quantita = CDbl(txtVisoreBold.Text)
                aggiornaQuantitaArticolo(idRiga, quantita, Due_FormatoPietanza.Nessuno, Due_FormatoPietanza.Nessuno)
            End If
        Catch ex As Exception
            _log.Error("Errore recuperato e rilanciato (2):" & Due_ReflectionUtils.GetReadableMessage(ex), ex)
            Throw ex
        Finally
            ' Runs even after an Exit Function or an exception inside the Try, so the order counts
            ' as modified in those cases too.
            _comandaModificata = True
        End Try
    End Function

    Private Function isVariazione(ByVal Riga As Integer) As Boolean
        Try
            ' Looks the flag up in the local table for the current _idcomanda. A missing row gives
            ' False, and an exception is logged and also yields False.
            Return Due_DbCeUtils.ExecuteScalar(Of Boolean)("Select variazione from PIZ_tabComande where riga=" & Riga & " and idComanda=" & _idcomanda, Due_OrderManDAL.GlobalLocalDbConnection, False)
        Catch ex As Exception
            _log.Error("isVariazione: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' True when the quantity after the change would fall below the quantity recorded before
    ''' modification. With qtaPreModifica 3, qta 3 and qtaAggiunta -1, 2 &lt; 3 gives True. A
    ''' missing row or null columns read as 0, so -1 &lt; 0 is also True.
    ''' </summary>
    Private Function superataSogliaQtaPreModifica(ByVal m_idRiga As Integer, m_idComanda As Integer, ByVal qtaAggiunta As Double) As Boolean
        Dim qtaPreModifica = 0.0#
        Dim qta = 0.0#

        Using cmd = New SqlCeCommand("Select top(1) qtaPreModifica, qta from PIZ_tabComande where idComanda=" & m_idComanda & " and Riga=" & m_idRiga, Due_OrderManDAL.GlobalLocalDbConnection)
            Using dr As SqlCeDataReader = cmd.ExecuteReader()
                If dr.Read Then
                    qtaPreModifica = Due_MathUtils.ToDoubleNotNullable(dr, "qtaPreModifica", 0)
                    qta = Due_MathUtils.ToDoubleNotNullable(dr, "qta", 0)
                End If
            End Using
        End Using

        Return qta + qtaAggiunta < qtaPreModifica
    End Function

    Private Function diminuisci() As Boolean
        If _listaDettaglioCurrentRowIndex = -1 OrElse _comandaDS.Rows.Count = 0 Then Exit Function
        Dim idRiga As Integer = _comandaDS.Rows(_listArticoliIndexStored).IdRiga
        If isVariazione(idRiga) Then Exit Function
        ' A decrease is refused only when the line is printed, the user lacks
        ' DiminuzioneQuantitaPietanzaStampata, and the result would go below qtaPreModifica. With
        ' qtaPreModifica 2 and qta 4 the decrease to 3 is allowed, so quantity added after
        ' printing can still be removed.
        If Due_OrderManDAL.isRigaStampata(idRiga, _idcomanda) And Not Due_PermessiHandler.CanExecute(Due_Operazione.DiminuzioneQuantitaPietanzaStampata) AndAlso superataSogliaQtaPreModifica(idRiga, _idcomanda, -1) Then
            Dim errorMessage As String = "Impossibile eseguire l'operazione. La riga è già stata stampata, e l'utente non è autorizzato ad eseguire l'operazione"
            MsgBox(errorMessage, MsgBoxStyle.Exclamation, "easyPDA")
        Else
            aggiornaQuantitaArticolo(idRiga, -1, Due_FormatoPietanza.Nessuno, Due_FormatoPietanza.Nessuno)
            _comandaModificata = True
        End If
    End Function

#End Region

#Region "Menu"
    Private Sub MenuSvuota_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuSvuota.Click
        Try
            If Not Due_NetUtils.PingServer("MenuSvuota_Click_1", True) Then Exit Sub
            ' Emptying the whole order needs the EliminazioneComanda permission. Errors are logged
            ' and shown to the user.
            If Not Due_PermessiHandler.CanExecute(Due_Operazione.EliminazioneComanda) Then
                MsgBox("L'utente non può eliminare la comanda", MsgBoxStyle.Exclamation, "easyPDA")
            Else
                EliminaComandaCorrente()
            End If
        Catch ex As Exception
            _log.Error("MenuSvuota_Click_1: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try

    End Sub


    Private Sub mnuPrintPers_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintPers.Click
        Try
            If Not Due_NetUtils.PingServer("mnuPrintPers_Click_1", True) Then Exit Sub
            If Not Due_PermessiHandler.CanExecute(Due_Operazione.StampaPersonalizzata) Then
                MsgBox("L'utente non può eseguire stampe personalizzate.", MsgBoxStyle.Exclamation, "easyPDA")
                Exit Sub
            End If
            Dim errMsgStampaRichiesta As Boolean
            Dim idcomanda As Integer
            ' The order is sent first, and idcomanda receives the server id. On failure with
            ' errMsgStampaRichiesta set, the order stays queued and the form returns to table
            ' selection.
            If Not Due_OrderManDAL.InviaComandaAServer(_idtavolo, _idsala, Modifica, idcomanda, errMsgStampaRichiesta, -1, False) Then
                cmdStampa.Enabled = True
                If errMsgStampaRichiesta Then
                    MsgBox("Non c'è copertura di rete. Comanda sospesa in attesa di invio", MsgBoxStyle.Information, "Rete")
                    ChiudiStruttureGrafiche(True)
                    Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
                    Me.Close()
                End If
                Exit Sub
            End If
            ' A -1 id after a reported success is still treated as a send error.
            If idcomanda = -1 Then
                MsgBox("Errore durante l'invio della comanda.", MsgBoxStyle.Critical, "Errore")
                Exit Sub
            End If
            Dim formS As New frmStampa
            formS.idComanda = idcomanda
            formS.Text = Me.Text
            ' Modal, so the table state update and the RispostaStampaVeloce check run only after
            ' the print dialog closes.
            formS.ShowDialog()
            formS.Dispose()
            formS = Nothing
            Due_OrderManDAL.AggiornaStatoTavolo(_idsala, _idtavolo, 0, -1)
            If EasyPDAGlobal.RispostaStampaVeloce = 1 Then
                ChiudiStruttureGrafiche(True)
                Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
                Me.Close()
            End If
        Catch ex As Exception
            cmdStampa.Enabled = True
            _log.Error("mnuPrintPers_click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    Private Sub mnuPrintAll_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrintAll.Click
        Try
            If Not Due_NetUtils.PingServer("mnuPrintAll_Click_1", True) Then Exit Sub
            ' Printing everything reuses the print button handler after the connectivity check.
            cmdStampa_Click(sender, e)
        Catch ex As Exception
            _log.Error("mnuPrintAll_Click_1: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

End Class
