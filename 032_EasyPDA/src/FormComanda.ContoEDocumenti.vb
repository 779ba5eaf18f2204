' Handles the order form's events for search, keypad entry, covers and shift selection, plus the
' two flows that send work to the server: requesting the bill and asking for a document. Both
' flows first make sure the local order is on the server through
' Due_OrderManDAL.InviaComandaAServer and read back the server order id, where -1 means the send
' failed. They then check connectivity with PingServer. The bill request writes its rows and table
' states straight into the remote tables, while the document request posts a CREADOC message for
' the server. When a send fails with no network, the form tears down its graphics, sets navigation
' back to table selection and closes itself. Most handlers catch exceptions, log them and show a
' readable message; the document helper has no handler of its own and relies on its menu callers.
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports Due.Data
Imports Due.Events
Imports Due.Utils
Imports Due.Windows.Forms
Imports EasyPDA_SQL
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Security
Imports EasyPDA_NET.Due.NET
Imports EasyPDA_Settings
Imports EasyPDA_Environment
Imports EasyPDA_BO

Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form

#Region "variabili private"

    'indica se bisogna mostrare il pannello immissione

#End Region

    ''' <summary>
    ''' Search command buttons; the search handlers disable all three while a list reload runs and
    ''' re-enable them afterwards, in the catch block as well.
    ''' </summary>
    Private WithEvents cmdRicercaTutteCategorie As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdClear As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdRicerca As Due.CF.Components.Due_ImageButton
    ''' <summary>
    ''' The selected index of this list, not an id, is what SetTurnoCorrente receives.
    ''' </summary>
    Private WithEvents frameTurni As System.Windows.Forms.ListBox
    ''' <summary>
    ''' Enabled once, on the form's first activation; see OnActivated.
    ''' </summary>
    Private WithEvents TimerApertura As System.Windows.Forms.Timer

    ''' <summary>
    ''' Makes the selected shift current before showing the article frame, so the frame appears
    ''' after the shift change has been applied.
    ''' </summary>
    Private Sub frameTurni_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            SetTurnoCorrente(frameTurni.SelectedIndex)
            ShowFrame(Me.frameArticoli)
        Catch ex As Exception
            _log.Error("frameTurni_SelectedIndexChanged: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#Region "override"

    ''' <summary>
    ''' Re-applies full screen on every click on the form; unlike the other handlers here it has no
    ''' exception handling.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    ''' <summary>
    ''' Forces full screen on each activation, but starts the opening timer only on the first one,
    ''' because _isFirstActivation is cleared right after enabling it.
    ''' </summary>
    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)

        Try
            Due_FormUtils.MakeWindowFullScreen(Me)

            If Me._isFirstActivation Then
                Me.TimerApertura.Enabled = True
                Me._isFirstActivation = False
            End If
        Catch ex As Exception
            _log.Error("FormComanda_Activated: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

#Region "tastiere e pulsanti"

    ''' <summary>
    ''' Only the Cancel key is acted on and it empties the code box; every other key value falls
    ''' through the Select Case and is ignored.
    ''' </summary>
    Private Sub Due_NumericKeyboard1_KeyClicked_1(ByVal sender As Object, ByVal args As Due_KeysValueEventArgs)
        Try
            Select Case args.Value
                Case Keys.Cancel
                    Me.txtCodice.Text = String.Empty
            End Select
        Catch ex As Exception
            _log.Error("Due_NumericKeyboard1_KeyClicked_1: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    Private Sub Due_NumericKeyboard1_NumberClicked_1(ByVal sender As Object, ByVal args As Due_IntValueEventArgs)
        Try
            ' Digits are appended as text, so pressing 1, 2 and 3 builds "123"; no length limit is
            ' applied here.
            Me.txtCodice.Text &= CStr(args.Value)
        Catch ex As System.Exception
            _log.Error("Due_NumericKeyboard1_NumberClicked_1: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

#Region "menu conto"

    ''' <summary>
    ''' Requests the bill for the current table. It checks the permission and that the order is not
    ''' empty, then asks for confirmation and sends the order to the server. Next it writes the bill
    ''' rows and table state directly into the remote tables, and finally leaves through
    ''' Menutavoli_Click.
    ''' </summary>
    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        Try
            If Not Due_PermessiHandler.CanExecute(Due_Operazione.RichiestaConto) Then
                MsgBox("L'utente non è autorizzato a richiedere il conto.", MsgBoxStyle.Exclamation, "easyPDA")
                Exit Sub
            End If
            ' An order counts as empty when it has no local id (0) or its dataset has no rows.
            If Me._idcomanda = 0 Or _comandaDS.Rows.Count = 0 Then
                MsgBox("Impossibile richiedere il conto. Comanda vuota.", MsgBoxStyle.Information)
            Else
                If (MessageBox.Show("Richiedere il conto per questo tavolo ?", "Attenzione!", MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button1) = DialogResult.No) Then
                    Exit Sub
                End If

                'INVIO LA COMANDA AL SERVER
                Dim errorWhileSendingOrder As Boolean
                Dim idComandaServerRet As Integer

                ' The send can fail in two ways. With errorWhileSendingOrder set, the order stays
                ' suspended for later sending, so the form is torn down and navigation goes back
                ' to table selection. Otherwise the print button is re-enabled and the user stays
                ' on the order.
                If Not Due_OrderManDAL.InviaComandaAServer(Me._idtavolo, Me._idsala, Modifica, idComandaServerRet, errorWhileSendingOrder, -1, False) Then
                    If errorWhileSendingOrder Then
                        MsgBox("Non c'è copertura di rete. Comanda sospesa in attesa di invio", MsgBoxStyle.OkOnly + vbInformation, "Rete")
                        ChiudiStruttureGrafiche(True)
                        Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
                        Me.Close()
                        Exit Sub
                    Else
                        Me.cmdStampa.Enabled = True
                        Exit Sub
                    End If
                End If

                ' A True return is not enough: -1 in the returned server id still means the send
                ' did not succeed, and no remote row may be written with that id.
                If idComandaServerRet = -1 Then
                    MsgBox("Errore durante l'invio della comanda.", MsgBoxStyle.OkOnly + vbCritical, "Errore")
                    Exit Sub
                End If
                'inserisco il messaggio lato server (RICHIESTA DI CONTO)
                If Not Due_NetUtils.PingServer("MenuItem11_Click", True) Then
                    MsgBox("Nessun segnale di rete. Impossibile richiedere il conto")
                    Exit Sub
                End If

                ' Both ids are obtained before any remote write. The new bill id links the
                ' PIZ_tabContiPDA row to the updated order. The order's table is replaced by the
                ' returned table id, and its room becomes -1.
                Dim idNuovoConto As Long = getIdNuovoConto()
                Dim idTavoloPerNuovoConto As Long = getIdTavolo_nuovaRichiestaConto()

                'inserisco riga comanda in PIZ_tabContiPDA
                Due_OrderManDAL.ExecuteRemoteNonQuery("INSERT INTO PIZ_tabContiPDA (idComanda,idConto,idTavoloOrigine,idSalaOrigine,idTavolo_tabComande,idSala_tabComande,idUtenteRichiesta) VALUES (" & idComandaServerRet & "," & idNuovoConto & "," & _idtavolo & "," & _idsala & "," & idTavoloPerNuovoConto & ",-1," & EasyPDAGlobal.idUtenteGlobal & ")")
                'aggiorno idConto, idSala e idTavolo  nel tabComande
                Due_OrderManDAL.ExecuteRemoteNonQuery("UPDATE PIZ_tabComande SET idContoPDA=" & idNuovoConto & ", idSala=" & -1 & ", idTavolo=" & idTavoloPerNuovoConto & " WHERE idComanda=" & idComandaServerRet)

                'nuovo stato tavolo hasRichiestaConto
                Due_OrderManDAL.ExecuteRemoteNonQuery("UPDATE PIZ_tabTavoli SET hasRichiestaConto=1 WHERE idTavolo=" & _idtavolo & " and idSala=" & _idsala)

                'se il tavolo ha richiesta conto ed è in stato impegnato(5) allora bisogna settare a 4 l'hasRichiestaConto. 
                'se passerà in stato pagato (6) i 4 verra settato a 0
                'percio possiamo individuare la stampa della richiesta conto solo quando il tavolo ha sia lo stato 5 che 4
                If Due_OrderManDAL.GetStatoTavolo(_idsala, _idtavolo) = 5 Then
                    Due_OrderManDAL.AggiornaStatoTavolo(_idsala, _idtavolo, 0, 4)
                Else
                    ' Any status other than 5 passes 1, the same request value just written to
                    ' PIZ_tabTavoli above.
                    Due_OrderManDAL.AggiornaStatoTavolo(_idsala, _idtavolo, 0, 1)
                End If

                ' Reuses the tables menu handler as the last step, passing on the same sender and
                ' arguments.
                Menutavoli_Click(sender, e)
            End If

        Catch ex As Exception
            _log.Error("MenuItem11_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Clears the search text and reloads the article list the same way cmdRicerca_Click does.
    ''' _showInputPanel is false only while the text is reset, so the focus handlers below cannot
    ''' open the soft keyboard during it.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            'IMPOSTO A FALSE PER NON FAR APPARIRE IL PANNELLO DI IMMISSIONE
            _showInputPanel = False
            Me.txtRicerca.Text = ""
            _showInputPanel = True

            ' The buttons stay disabled for the whole reload. DoEvents lets the disabled state be
            ' drawn before caricaLista runs.
            Me.cmdClear.Enabled = False
            Me.cmdRicerca.Enabled = False
            Me.cmdRicercaTutteCategorie.Enabled = False

            Application.DoEvents()
            InputPanel.Enabled = False

            ' A daily menu index above 0 takes priority and loads with category -1 and that index;
            ' index 2, for example, gives caricaLista(-1, flag, True, 2). Otherwise the current
            ' category is used, with False and -1.
            If _indexMenuGiornoAttivo > 0 Then
                caricaLista(-1, Me._cercaInTutteLeCategorie, True, _indexMenuGiornoAttivo)
            Else
                caricaLista(Me._idCategoriaCorrente, Me._cercaInTutteLeCategorie, False, -1)
            End If

            ' Marks that the article list changed, as cmdRicerca_Click also does after each
            ' reload.
            Me._modIndiceListaArticoli = True

            Me.cmdClear.Enabled = True
            Me.cmdRicercaTutteCategorie.Enabled = True
            Me.cmdRicerca.Enabled = True
        Catch ex As Exception
            Me.cmdClear.Enabled = True
            Me.cmdRicercaTutteCategorie.Enabled = True
            Me.cmdRicerca.Enabled = True
            _log.Error("cmdClear_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#Region "stampe e genera documenti"

    ''' <summary>
    ''' Each document menu item passes a numeric type to the shared helper: 0 preconto, 1 preconto
    ''' def., 2 ricevuta, 3 fattura, 4 scontrino fiscale.
    ''' </summary>
    Private Sub MenuPreconto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPreconto.Click
        Try
            inserisciMessaggioRichiestaGenerazioneDocumento(0)
        Catch ex As Exception
            _log.Error("MenuPreconto_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Asks the server to produce a document of the given type for this order, which must be on the
    ''' server first. If PrintOrderBeforePrintDocument is set, the order is sent up front. If not,
    ''' the local order must already be printed and hold at least one fiscal row, and it is sent
    ''' only after confirmation. Exceptions propagate to the menu handlers, which log them.
    ''' </summary>
    Private Sub inserisciMessaggioRichiestaGenerazioneDocumento(ByVal tipoDocumento As Integer)
        ' Uses <= 0, unlike the = 0 test in the bill request, so negative local ids also count as
        ' empty.
        If Me._idcomanda <= 0 Or _comandaDS.Rows.Count = 0 Then
            MsgBox("Impossibile stampare il documento. Comanda vuota.", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim erroreSenzaRete As Boolean
        Dim idComandaServerRet As Integer

        ' Decides whether the order is sent before the checks and confirmation, or only after
        ' them.
        Dim printOrderBeforeGenerateDoc As Boolean = SettingsHandler.Settings.GetBool("PrintOrderBeforePrintDocument")

        If printOrderBeforeGenerateDoc Then
            'PER GENERARE IL DOCUMENTO, PRIMA DI TUTTO DEVE PARTIRE COMANDA AL SERVER
            If Not Due_OrderManDAL.InviaComandaAServer(Me._idtavolo, Me._idsala, Me.Modifica, idComandaServerRet, erroreSenzaRete, -1, True) Then
                If erroreSenzaRete Then
                    MsgBox("Non c'è copertura di rete. Comanda sospesa in attesa di invio", MsgBoxStyle.OkOnly + vbInformation, "Rete")
                    Exit Sub
                Else
                    MsgBox("Non c'è copertura di rete. Non è stato possibile sospendere la comanda", MsgBoxStyle.OkOnly + vbInformation, "Rete")
                    Exit Sub
                End If
            End If

            ' -1 marks a failed send even when the call returned True.
            If idComandaServerRet = -1 Then
                MsgBox("Errore durante l'invio della comanda, impossibile procedere con la stampa del documento", MsgBoxStyle.OkOnly + vbCritical, "Errore")
                Exit Sub
            End If
        Else
            'se non devo stampare prima la comanda, verifico:
            '1) comanda a terra stampata
            '2) almeno una riga della comanda non è in stato 3 (inviato alle stampanti), cioè le righe fiscali
            '1)            
            If Not Due_OrderManDAL.isComandaStampata(Me._idcomanda) Then
                MsgBox("Comanda non stampata. Impossibile stampare il documento.", MsgBoxStyle.Information)
                Exit Sub
            End If

            '2)
            If Due_OrderManDAL.AreRigheLocaliComandaTutteNonFiscali(Me._idcomanda) Then
                MsgBox("La comanda locale '" & Me._idcomanda & "' è composta solo di articoli non fiscali. Impossibile stampare il documento fiscale.", MsgBoxStyle.Exclamation + vbOKOnly)
                Exit Sub
            End If
        End If


        'CONTROLLO SU QUELLO CHE HO INVIATO
        If Not Due_NetUtils.PingServer("inserisciMessaggioRichiestaGenerazioneDocumento", True) Then
            Exit Sub
        Else
            Dim tipoStr As String = ""
            ' The label serves only the confirmation prompt; a type outside 0–4 leaves it empty
            ' but is still sent to the server as text.
            If tipoDocumento = 0 Then
                tipoStr = "preconto"
            ElseIf tipoDocumento = 1 Then
                tipoStr = "preconto def."
            ElseIf tipoDocumento = 2 Then
                tipoStr = "ricevuta"
            ElseIf tipoDocumento = 3 Then
                tipoStr = "fattura"
            ElseIf tipoDocumento = 4 Then
                tipoStr = "scontrino fiscale"
            End If
            ' Blocked rows stop the request before any confirmation or further send.
            If Due_OrderManDAL.HasComandaRigheBloccate(Me._idcomanda) Then
                MessageBox.Show("Impossibile generare il conto. Esistono righe bloccate per questa comanda.", "Errore", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
                Exit Sub
            Else
                'cerco di saltare la richiesta quando sono in modalita accesso rapido
                If SettingsHandler.Settings.GetString("AccessoRapido") <> "1" Then
                    If (MessageBox.Show("Confermi la creazione di " & tipoStr & " per questa comanda?", "Attenzione!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No) Then
                        ' If the user declines after the up-front send (server id above 0), the
                        ' form closes and returns to table selection. If nothing was sent, the
                        ' user just stays on the order.
                        If idComandaServerRet > 0 Then
                            ChiudiStruttureGrafiche(True)
                            Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
                            Me.Close()
                        End If
                        Exit Sub
                    End If
                End If

                ' With PrintOrderBeforePrintDocument off, this is reached with 0, so the order is
                ' sent only now, after confirmation. Failure handling here matches the bill
                ' request.
                If idComandaServerRet <= 0 Then
                    If Not Due_OrderManDAL.InviaComandaAServer(Me._idtavolo, Me._idsala, Me.Modifica, idComandaServerRet, erroreSenzaRete, -1, False) Then
                        If erroreSenzaRete Then
                            MsgBox("Non c'è copertura di rete. Comanda sospesa in attesa di invio", MsgBoxStyle.OkOnly + vbInformation, "Rete")
                            ChiudiStruttureGrafiche(True)
                            Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
                            Me.Close()
                            Exit Sub
                        Else
                            Me.cmdStampa.Enabled = True
                            Exit Sub
                        End If
                    End If
                End If

                ' Checked again because the send at this step can also return -1.
                If idComandaServerRet = -1 Then
                    MsgBox("Errore durante l'invio della comanda.", MsgBoxStyle.OkOnly + vbCritical, "Errore")
                    Exit Sub
                End If
            End If


            'A QUESTO PUNTO POSSO CHIAMARE SERVER CHE STAMPA E POI RESTITUISCE IL DOC
            Dim connectionForOpenTableMessage As SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
            Due_OrderManDAL.SendMessageToServer(Nothing, connectionForOpenTableMessage, Me._idtavolo, Me._idsala, "CREADOC", "", CStr(tipoDocumento), "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)
            ' The display fields are cleared before leaving through Menutavoli_Click, which is
            ' called here with no sender or arguments.
            txtVisoreBold.Text = ""
            txtVisoreIngredienti.Text = ""
            Menutavoli_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub MenuPrecontoDefinitivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuPrecontoDefinitivo.Click
        Try
            inserisciMessaggioRichiestaGenerazioneDocumento(1)
        Catch ex As Exception
            _log.Error("MenuPrecontoDefinitivo_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    Private Sub MenuRicevuta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuRicevuta.Click
        Try
            inserisciMessaggioRichiestaGenerazioneDocumento(2)
        Catch ex As Exception
            _log.Error("MenuRicevuta_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    Private Sub MenuFattura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuFattura.Click
        Try
            inserisciMessaggioRichiestaGenerazioneDocumento(3)
        Catch ex As Exception
            _log.Error("MenuFattura_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    Private Sub MenuScontrinoFiscale_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuScontrinoFiscale.Click
        Try
            inserisciMessaggioRichiestaGenerazioneDocumento(4)
        Catch ex As Exception
            _log.Error("MenuScontrinoFiscale_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

#Region "ricerca"

    ''' <summary>
    ''' Same reload and button handling as cmdClear_Click, but the current search text is kept.
    ''' </summary>
    Private Sub cmdRicerca_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.cmdClear.Enabled = False
            Me.cmdRicerca.Enabled = False
            Me.cmdRicercaTutteCategorie.Enabled = False
            Application.DoEvents()
            If _indexMenuGiornoAttivo > 0 Then
                caricaLista(-1, Me._cercaInTutteLeCategorie, True, _indexMenuGiornoAttivo)
            Else
                caricaLista(Me._idCategoriaCorrente, Me._cercaInTutteLeCategorie, False, -1)
            End If
            Me._modIndiceListaArticoli = True
            Me.cmdClear.Enabled = True
            Me.cmdRicerca.Enabled = True
            Me.cmdRicercaTutteCategorie.Enabled = True
        Catch ex As Exception
            Me.cmdClear.Enabled = True
            Me.cmdRicerca.Enabled = True
            Me.cmdRicercaTutteCategorie.Enabled = True
            _log.Error("cmdRicerca_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' The soft keyboard opens on focus only while _showInputPanel is true; the clear handlers turn
    ''' it off during a programmatic text reset.
    ''' </summary>
    Private Sub txtRicerca_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRicerca.GotFocus
        Try
            If _showInputPanel Then InputPanel.Enabled = True
        Catch ex As Exception
            _log.Error("txtRicerca_GotFocus: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Closing the panel on lost focus pairs with the GotFocus handler above.
    ''' </summary>
    Private Sub txtRicerca_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRicerca.LostFocus
        Try
            InputPanel.Enabled = False
        Catch ex As Exception
            _log.Error("txtRicerca_LostFocus: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

#Region "ricerca variazioni"

    Private Sub txtRicercaVariazioni_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtRicercaVariazioni.LostFocus
        Try
            InputPanel.Enabled = False
        Catch ex As Exception
            _log.Error("txtRicercaVariazioni_LostFocus: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    Private Sub txtRicercaVariazioni_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtRicercaVariazioni.GotFocus
        Try
            If _showInputPanel Then InputPanel.Enabled = True
        Catch ex As Exception
            _log.Error("txtRicercaVariazioni_GotFocus: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Searching variations simply reruns the combo's selection-change handler, which rebuilds the
    ''' list with the current text.
    ''' </summary>
    Private Sub cmdRicercaVariazioni_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            comboVariazioni_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            _log.Error("cmdRicercaVariazioni_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same pattern as cmdClear_Click: the text is reset with the soft keyboard
    ''' suppressed, then comboVariazioni_SelectedIndexChanged reloads the variations.
    ''' </summary>
    Private Sub cmdClearRicercaVariazioni_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            'IMPOSTO A FALSE PER NON FAR APPARIRE IL PANNELLO DI IMMISSIONE
            _showInputPanel = False
            Me.txtRicercaVariazioni.Text = ""
            _showInputPanel = True
            comboVariazioni_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            _log.Error("cmdClearRicercaVariazioni_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Builds an indented two-line label from the local database, table first and room second.
    ''' Table "5" in room "Sala A" gives "     Tavolo: 5" and "     Sala: Sala A" on separate lines.
    ''' Only the first matching row is used. No row, a null in either column or an exception all
    ''' return an empty string.
    ''' </summary>
    Private Function getDescrizioneSalaTavolo(ByVal idSala As Integer, ByVal idTavolo As Integer) As String
        Try
            Using da As New SqlCeDataAdapter( _
                            "SELECT PIZ_tabSale.descrizioneSala, PIZ_tabTavoli.descrizioneTavolo " & _
                            "FROM PIZ_tabSale " & _
                            "INNER JOIN PIZ_tabTavoli ON PIZ_tabSale.idSala = PIZ_tabTavoli.idSala " & _
                            "WHERE PIZ_tabTavoli.idTavolo=" & idTavolo & " AND PIZ_tabTavoli.idSala=" & idSala, _
                            Due_OrderManDAL.GlobalLocalDbConnection)

                Using ds As New DataSet
                    da.Fill(ds, "descrizioni")
                    Dim righe As Integer = ds.Tables("descrizioni").Rows.Count
                    If righe <> 0 Then
                        If Not (IsDBNull(ds.Tables("descrizioni").Rows(0).Item("descrizioneSala"))) And Not (IsDBNull(ds.Tables("descrizioni").Rows(0).Item("descrizioneTavolo"))) Then
                            getDescrizioneSalaTavolo = "     Tavolo: " & CStr(ds.Tables("descrizioni").Rows(0).Item("descrizioneTavolo")) & vbNewLine & "     Sala: " & CStr(ds.Tables("descrizioni").Rows(0).Item("descrizioneSala"))
                        Else
                            getDescrizioneSalaTavolo = ""
                        End If
                    Else
                        getDescrizioneSalaTavolo = ""
                    End If
                End Using
            End Using
        Catch ex As System.Exception
            _log.Error("getQtaPietanzaMaster: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
            getDescrizioneSalaTavolo = ""
        End Try
    End Function

#Region "coperti"

    ''' <summary>
    ''' Opens the covers dialog modally for the current order, price list, room and table.
    ''' Afterwards it always takes the order id the dialog reports, whether or not covers were
    ''' inserted.
    ''' </summary>
    Private Sub cmdCoperti_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            CopertiForm.init(Me._idcomanda, _idListinoTavolo, Me._idsala, Me._idtavolo, Due_DataContext.CategoriaCoperti)

            CopertiForm.ShowDialog()
            Me._idcomanda = CopertiForm.getNuovoIdComanda()

            If CopertiForm.CopertiInseriti Then
                ' Only ever sets the modified flag and never resets it, so an earlier change is
                ' not lost when the dialog adds nothing.
                Me._comandaModificata = True
            End If

        Catch ex As System.Exception
            _log.Error("getQtaPietanzaMaster: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Reads prezzoComplessivo for one row of the given order from the local database as a Boolean;
    ''' any exception is logged, shown and yields False.
    ''' </summary>
    Private Function hasPrezzoImposto(ByVal riga As Integer, ByVal comanda As Integer) As Boolean
        Try
            Return Due_DbCeUtils.ExecuteScalar(Of Boolean)("Select prezzoComplessivo from Piz_tabComande where idComanda=" & comanda & " and Riga=" & riga, Due_OrderManDAL.GlobalLocalDbConnection, False)
        Catch ex As System.Exception
            _log.Error("hasPrezzoImposto: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
            Return False
        End Try
    End Function

End Class
