' Handles the order screen's buttons for adding and removing dishes, attaching variations, opening
' the variations panel and suspending an order. Dishes come in three ways: by typed code, from the
' favourites grid, or from the category or daily-menu grid. A typed code that matches no dish is
' tried as a variation code. The Add and Diminish handlers share the _semaforoPulsanti flag with
' the unlock menu, so a second tap is ignored until the first finishes. cmdVariazioni_Click stores
' the category's variation list in _currentListaVariazioni, which the variation grid's cell
' handler then reads to choose which buttons to show.
Imports System.Data.SqlClient
Imports OpenNETCF.Windows.Forms

Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports Due.Data
Imports EasyPDA_BO
Imports EasyPDA_BO.Due.EasyPDA.BO
Imports EasyPDA_Form
Imports EasyPDA_SQL
Imports EasyPDA_Settings
Imports EasyPDA_Utils

Imports Due.Utils
Imports System.Data.SqlServerCe
Imports EasyPDA_Environment
Imports Due.Printing
Imports Due

Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Looks up a variation code in the local database and either applies it to the selected order
    ''' line or reports why it can't. Returns 0 when the code is unknown or an error occurs, -1 when
    ''' its variation type is not linked to the dish's category, and 1 when it was handled. The
    ''' caller turns 0 and -1 into different messages.
    ''' </summary>
    Private Function GetVariazioneByCodice(ByVal codice As String) As Integer
        Try

            Using sqlDa As New SqlCeDataAdapter("Select idVariazione, idTipoVariazione, attivaAggiunta, attivaDiminuzione from PIZ_tabVariazioni where codice=@codice", Due_OrderManDAL.GlobalLocalDbConnection)
                ' A Nothing code is sent as an empty string, so the query runs and simply finds no
                ' row.
                sqlDa.SelectCommand.Parameters.AddWithValue("@codice", If(codice, String.Empty))
                Using ds As New DataSet()
                    sqlDa.Fill(ds)

                    ' Only the first matching row is used if several rows share the same code.
                    If Not ds.Tables(0).Rows.Count = 0 Then

                        Dim attivaAggiunta, attivaDiminuzione As Boolean
                        Dim idVariazione, idTipoVariazione As Integer

                        idVariazione = CInt(ds.Tables(0).Rows(0)("idVariazione"))
                        If Not IsDBNull(ds.Tables(0).Rows(0)("idTipoVariazione")) Then
                            idTipoVariazione = CInt(ds.Tables(0).Rows(0)("idTipoVariazione"))
                        Else
                            ' A missing type becomes -1, which is then used as-is in the
                            ' association query below.
                            idTipoVariazione = -1
                        End If

                        Dim val = ds.Tables(0).Rows(0)("attivaAggiunta")
                        If Not IsDBNull(val) Then
                            attivaAggiunta = CBool(ds.Tables(0).Rows(0)("attivaAggiunta"))
                        Else
                            attivaAggiunta = False
                        End If
                        val = ds.Tables(0).Rows(0)("attivaDiminuzione")
                        If Not IsDBNull(val) Then
                            attivaDiminuzione = CBool(ds.Tables(0).Rows(0)("attivaDiminuzione"))
                        Else
                            attivaDiminuzione = False
                        End If

                        ' The dish is taken from the line currently selected for variation, not
                        ' from the code. If that line's dish is not in the menu data, the error is
                        ' caught below and the method returns 0.
                        Dim idCategoria As Integer = getIdPietanza_Riga(Me._currentItemSelectedForVariazione)
                        Dim pietanza As Pietanza = Due_DataContext.Categorie.FindPietanzaById(idCategoria)
                        If pietanza Is Nothing Then
                            Throw New InvalidOperationException("Pietanza variazione non trovata per ID = " & idCategoria)
                        End If

                        ' A variation counts as allowed only if its type has at least one
                        ' association row for the dish's category. No rows means -1, and nothing
                        ' is applied.
                        Using sqlDa2 As New SqlCeDataAdapter("Select idRiga from PIZ_tabAssociazioneVariazioni where idTipoVariazione=" & idTipoVariazione & " and idCategoria=" & pietanza.getCategoria(), Due_OrderManDAL.GlobalLocalDbConnection)
                            Using ds2 As New DataSet()
                                sqlDa2.Fill(ds2)

                                If ds2.Tables(0).Rows.Count = 0 Then
                                    Return -1
                                Else
                                    ' When both adding and removing are enabled, the code is only
                                    ' remembered in _codiceVariazioneAttiva and no line is added
                                    ' yet. Otherwise it is added straight away, as an Aggiunta if
                                    ' adding is enabled and as Neutra if not.
                                    If attivaAggiunta And attivaDiminuzione Then
                                        _codiceVariazioneAttiva = idVariazione
                                    Else
                                        Dim variazione As EasyPDA_BO.Variazione = Due_OrderManDAL.GetVariazioneById(idVariazione)
                                        AggiungiVariazione(CType(IIf(attivaAggiunta, CType(EasyPDA_BO.Variazione.kTipoVariazione.Aggiunta, Integer), CType(EasyPDA_BO.Variazione.kTipoVariazione.Neutra, Integer)), EasyPDA_BO.Variazione.kTipoVariazione), variazione)
                                    End If
                                    ' Jumps out of both Using blocks to the common success exit.
                                    ' The adapters and datasets are still disposed on the way out,
                                    ' and FreeMemory runs before returning 1.
                                    GoTo L0
                                End If
                            End Using
                        End Using


                    Else
                        Due_NavigationWorkFlow.FreeMemory()
                        Return 0
                    End If

                End Using
            End Using
L0:
            Due_NavigationWorkFlow.FreeMemory()
            Return 1
        Catch ex As Exception
            _log.Error("GetVariazioneByCodice: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
            Due_NavigationWorkFlow.FreeMemory()
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Adds a unit: a favourite, a dish found by typed code, or the dish selected in the grid. The
    ''' first step is the _semaforoPulsanti guard. Both buttons are disabled while the work runs,
    ''' and every exit path turns them back on and clears the flag, the catch block included.
    ''' </summary>
    Private Sub CmdAggiungi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAggiungi.Click
        Try
            If _semaforoPulsanti = True Then
                Exit Sub
            End If
            ' Adding always turns off the new-line toggle set by cmdNuovaRiga_Click.
            Me.cmdNuovaRiga.Checked = False

            ' Focus moves off the search box before the grid or list is changed.
            If txtRicerca.Focused Then
                Me.txtVisoreBold.Focus()
            End If

            _lastPietRicercaInserita = -1

            _semaforoPulsanti = True
            cmdAggiungi.Enabled = False
            cmdDiminuisci.Enabled = False
            If _isInPreferiti = True Then

                If grdPietanze.SelectedCell.RowIndex >= 0 And grdPietanze.SelectedCell.ColumnIndex >= 0 Then
                    ' Favourites are numbered row by row with 4 per row. For example, row 2,
                    ' column 1 gives favourite 2*4+1 = 9.
                    aggiungiPreferito(grdPietanze.SelectedCell.RowIndex * 4 + grdPietanze.SelectedCell.ColumnIndex)
                End If
                cmdDiminuisci.Enabled = True
                cmdAggiungi.Enabled = True
                _semaforoPulsanti = False
            Else
                Me._lastPreferitoPremuto = -1
                ' Code entry applies only while the code frame is shown and the order list is
                ' hidden. Otherwise the selection in the grid is added.
                If Me.frameCodici.Visible And _isListaComandaVisibile = False Then

                    Me.PietanzaByCodiceLBL.Text = String.Empty


                    Dim ris As Pietanza
                    ' An empty code box with a remembered code repeats the last code. Pressing Add
                    ' again with no code therefore adds the same item once more.
                    If _lastCodiceRicercato <> "" And txtCodice.Text.Trim = "" Then
                        ris = GetArticoloByCodice(_lastCodiceRicercato)
                    Else
                        ris = GetArticoloByCodice(txtCodice.Text)
                    End If

                    ' No dish has this code, so it is tried as a variation code. The buttons and
                    ' flag are restored here because the Exit Sub below skips the shared restore
                    ' at the end.
                    If ris Is Nothing Then

                        Dim is_variazione As Integer
                        If _lastCodiceRicercato <> "" And txtCodice.Text.Trim() = "" Then
                            is_variazione = GetVariazioneByCodice(_lastCodiceRicercato)
                        Else
                            is_variazione = GetVariazioneByCodice(txtCodice.Text)
                        End If


                        If is_variazione = 0 Then
                            MsgBox("Codice non valido", MsgBoxStyle.Exclamation)
                        End If
                        If is_variazione = -1 Then
                            MsgBox("Variazione non associabile alla pietanza", MsgBoxStyle.Exclamation)
                        End If
                        cmdDiminuisci.Enabled = True
                        cmdAggiungi.Enabled = True
                        _semaforoPulsanti = False

                        txtCodice.Text = ""
                        ' Only a variation that was actually applied marks the order as modified.
                        If is_variazione = 1 Then
                            Me._comandaModificata = True
                            _modIndiceListaArticoli = False
                        End If

                        Exit Sub
                    Else
                        Me._idArticolo = ris.getIdPietanza
                    End If

                    ' A code different from the last one inserts a new line. The same code again
                    ' adds quantity to the line stored at _listArticoliIndexStored.
                    If ris.codiceArticoloPietanza <> _lastCodiceRicercato Then
                        _modIndiceListaArticoli = True
                    Else
                        _modIndiceListaArticoli = False
                    End If
                    _lastCodiceRicercato = ris.codiceArticoloPietanza

                    If _modIndiceListaArticoli = True Then
                        inserisciArticoloById(Me._idArticolo)
                    Else
                        Me._idriga = Me._comandaDS.Rows(Me._listArticoliIndexStored).IdRiga
                        ' A stored line that is a variation gets no quantity change, and the
                        ' handler returns with the buttons unlocked.
                        If isVariazione(Me._idriga) Then
                            cmdDiminuisci.Enabled = True
                            cmdAggiungi.Enabled = True
                            _semaforoPulsanti = False
                            Exit Sub
                        End If
                        ' The quantity is the number shown in the display when it is numeric, and
                        ' 1 otherwise. The two -1 format arguments are passed through unchanged to
                        ' aggiornaQuantitaArticolo.
                        If IsNumeric(txtVisoreBold.Text) Then
                            aggiornaQuantitaArticolo(Me._idriga, txtVisoreBold.Text, CType(-1, Due_FormatoPietanza), CType(-1, Due_FormatoPietanza))
                        Else
                            aggiornaQuantitaArticolo(Me._idriga, 1, CType(-1, Due_FormatoPietanza), CType(-1, Due_FormatoPietanza))
                        End If
                    End If

                    txtCodice.Text = ""

                    Me._comandaModificata = True
                    _modIndiceListaArticoli = False
                Else

                    ' A category of -1 means the grid is showing the daily menu. The category used
                    ' for later variations is then taken from the selected menu dish.
                    If _idCategoriaCorrente = -1 Then
                        Dim l As Pietanza
                        Dim lista As List(Of Pietanza) = Due_DataContext.MenuDelGiorno.GetListaArticoliMenuGiorno(_indexMenuGiornoAttivo)
                        ' The cell becomes an index into the list, row by row. With 3 columns, row
                        ' 1 and column 2 give position 2+1*3 = 5. A position outside the list
                        ' returns Nothing, and the category is left as it was.
                        Dim pos = grdPietanze.SelectedCell.ColumnIndex + grdPietanze.SelectedCell.RowIndex * grdPietanze.Columns.Count
                        l = Due_CollectionUtils.SafeGetByIndex(Of Pietanza)(lista, pos, Nothing)
                        If l IsNot Nothing Then
                            Me._currentCategoriaForVariazione = l.getCategoria
                        End If
                        lista = Nothing
                    End If
                    aggiungi()

                End If
                cmdDiminuisci.Enabled = True
                cmdAggiungi.Enabled = True
                _semaforoPulsanti = False

            End If

            ' Clearing the search box changes its text, so the search runs again through
            ' txtRicerca_TextChanged.
            If SettingsHandler.Settings.GetBool("ClearRicercaPietanze") Then
                If txtRicerca.Text <> "" Then
                    txtRicerca.Text = ""
                End If
            End If


            ' Focus goes back to the code box so the next code can be typed right away.
            If Me.frameCodici.Visible Then
                Me.txtCodice.Focus()
            End If

        Catch ex As Exception
            ' Any failure still releases the guard and turns both buttons back on, so the form is
            ' not left locked.
            cmdDiminuisci.Enabled = True
            cmdAggiungi.Enabled = True
            _semaforoPulsanti = False
            _log.Error("CmdAggiungi_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Removes a unit through diminuisci, with the same guard and button locking as Add. The last
    ''' typed code is cleared, so the next Add with the same code inserts a new line instead of
    ''' adding to the previous one.
    ''' </summary>
    Private Sub CmdDiminuisci_Click_2(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDiminuisci.Click
        Try
            If _semaforoPulsanti = True Then
                Exit Sub
            End If
            If txtRicerca.Focused Then
                Me.txtVisoreBold.Focus()
            End If
            _lastPietRicercaInserita = -1
            _lastPreferitoPremuto = -1
            _lastCodiceRicercato = ""

            Me._semaforoPulsanti = True

            cmdAggiungi.Enabled = False
            cmdDiminuisci.Enabled = False

            diminuisci()
            cmdDiminuisci.Enabled = True
            cmdAggiungi.Enabled = True

            If Me.frameCodici.Visible Then
                Me.txtCodice.Focus()
            End If

            Me._semaforoPulsanti = False
        Catch ex As Exception
            Me._semaforoPulsanti = False
            cmdDiminuisci.Enabled = True
            cmdAggiungi.Enabled = True
            _log.Error("CmdDiminuisci_Click_2: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Opens the variations panel for the selected order line. It does nothing for an empty line or
    ''' for a line that is itself a variation. Menus and side buttons are turned off while the panel
    ''' is open.
    ''' </summary>
    Private Sub cmdVariazioni_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVariazioni.Click
        Try
            If txtRicerca.Focused Then
                Me.txtVisoreBold.Focus()
            End If

            ' _currentCategoriaForVariazione stays -1 until a dish has been inserted or selected,
            ' so no category can be looked up before then.
            If _currentCategoriaForVariazione = -1 Then
                MsgBox("Inserire o selezionare una pietanza per la variazione.", MsgBoxStyle.Information)
            Else
                Dim riga As EasyPDA_SQL.Due_RigaComanda

                riga = Me._comandaDS.Rows(Me._listaDettaglioCurrentRowIndex)

                If riga Is Nothing OrElse riga.IsVariazione Then
                    Exit Sub
                End If

                Dim catPos As Integer
                Dim listVar As ListaVariazioni

                Me.cmdVariazioni.Enabled = False
                Me.cmdNascondiVariazioni.Visible = True
                ' The list's visibility is saved so that closing the panel can bring back the
                ' matching buttons.
                Me._listComandaWasVisible = Me._isListaComandaVisibile

                MenuItem1.Enabled = False
                MenuItem2.Enabled = False
                MenuItem3.Enabled = False
                MenuItem5.Enabled = False
                cmdNonStampare.Visible = False
                cmdTurnoCorrente.Visible = False
                cmdPreferiti.Visible = False
                If frameCodici.Visible Then
                    Me.ShowFrame(Me.frameVariazioni, True)
                End If

                cmdCoperti.Visible = False
                cmdNuovaRiga.Visible = False


                ' An unknown category gives position -1 and an empty list, so it falls into the
                ' no-variations branch below.
                catPos = Due_DataContext.Categorie.getPositionFromId(_currentCategoriaForVariazione)
                If catPos >= 0 Then
                    listVar = Due_DataContext.Categorie.GetCategoriaByIndex(catPos).getVariazioniAssociate()
                Else
                    listVar = New ListaVariazioni()
                End If

                Try
                    ' With no variations, everything turned off above is turned back on. Whether
                    ' Coperti, Turno corrente and Nuova riga reappear depends on whether the order
                    ' list was visible before.
                    If listVar.Count = 0 Or catPos = -1 Then
                        MsgBox("Non ci sono variazioni per '" & riga.Descrizione & "'", MsgBoxStyle.Information)

                        If Me._listComandaWasVisible Then
                            Me.cmdCoperti.Visible = False
                            Me.cmdTurnoCorrente.Visible = False
                            Me.cmdNuovaRiga.Visible = False
                        Else
                            Me.cmdCoperti.Visible = True
                            Me.cmdTurnoCorrente.Visible = True
                            Me.cmdNuovaRiga.Visible = True
                        End If

                        Me.grdCategorie.Visible = True
                        Me.ShowFrame(Me.frameVariazioni, False)
                        listVar = Nothing
                        MenuItem1.Enabled = True
                        MenuItem2.Enabled = True
                        MenuItem3.Enabled = True
                        MenuItem5.Enabled = True
                        cmdVariazioni.Visible = True
                        cmdVariazioni.Enabled = True
                        cmdPreferiti.Visible = True
                        Me.cmdNonStampare.Visible = True
                        Me.cmdNascondiVariazioni.Visible = False
                        Exit Sub
                    End If
                Catch sex As Exception
                    _log.Error("cmdVariazioni_Click: " & Due_ReflectionUtils.GetExtendedDescription(sex), sex)
                End Try

                ' The loaded list is kept so that grdVariazioni_CellClick can look up the selected
                ' category's variations by the combo index.
                _currentListaVariazioni = listVar

                caricaComboVariazioni(listVar)
                listVar = Nothing

                grdCategorie.Visible = False
                ShowFrame(Me.frameVariazioni, True)
                txtNomeComandaMaster.Text = ""

                Me.frameVariazioni.Refresh()
                Me.frameVariazioni.BringToFront()

                ' The title shows the last dish inserted, not the selected line's description.
                lblNomeComanda.Text = "Var. x'" & Me._ultimaPietanzaInserita & "'"

                cmdVariazioni.Enabled = True
            End If

        Catch ex As Exception
            _log.Error("cmdVariazioni_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try

    End Sub


    ''' <summary>
    ''' Updates the table's status and cover count on the server, but only when the order was not
    ''' modified. A table with changes is left untouched here.
    ''' </summary>
    Private Sub confermaUscitaTavolo()
        Try
            If Me._comandaModificata = False Then

                Due_OrderManDAL.AggiornaStatoTavolo(_idsala, _idtavolo, 0, -1)
                Due_OrderManDAL.AggiornaCopertiTavolo(_idsala, _idtavolo)

            End If
        Catch ex As Exception
            _log.Error("confermaUscitaTavolo: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Adds the variation selected in the grid as an Aggiunta. It passes no Variazione object,
    ''' whereas GetVariazioneByCodice passes the one it loaded by id.
    ''' </summary>
    Private Sub cmdAggiungiVariazione_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' An empty last dish name blocks the action, since a variation must be attached to a
            ' dish.
            If _ultimaPietanzaInserita = "" Then
                MsgBox("Non è possibile associare una variazione senza una pietanza.")
                Exit Sub
            End If
            cmdAggiungiVariazione.Focus()
            ' An empty variation grid means nothing is selected, so it returns without adding.
            If Me.grdVariazioni.Rows.Count = 0 Then Exit Sub
            AggiungiVariazione(EasyPDA_BO.Variazione.kTipoVariazione.Aggiunta, Nothing)

            If SettingsHandler.Settings.GetBool("ClearRicercaPietanze") Then
                If txtRicercaVariazioni.Text <> "" Then
                    txtRicercaVariazioni.Text = ""
                End If
            End If

        Catch ex As Exception
            _log.Error("cmdAggiungiVariazione_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Clears the variation search before reloading the grid for the new category. If the box had
    ''' text, clearing it also fires txtRicercaVariazioni_TextChanged, which calls the same reload,
    ''' so the grid may load twice.
    ''' </summary>
    Private Sub comboVariazioni_SelectedIndexChanged_3(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboVariazioni.SelectedIndexChanged
        Try
            Me.txtRicercaVariazioni.Text = ""
            comboVariazioni_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            _log.Error("comboVariazioni_SelectedIndexChanged_3: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Picking a line in the list clears the new-line flag.
    ''' </summary>
    Private Sub ListComanda_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        _modIndiceListaArticoli = False
    End Sub


    ''' <summary>
    ''' The next bill id is one above the highest id on the remote server. When the query gives 0,
    ''' for example on an empty table, the result is 1.
    ''' </summary>
    Private Function getIdNuovoConto() As Long
        Dim r As Long
        Dim cn As SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        r = Due_DbUtils.ExecuteScalar(Of Long)("Select max(idConto) as 'maxConto' from PIZ_tabContiPDA", cn, 0L)
        Return r + 1
    End Function

    ''' <summary>
    ''' Gives a negative table id for a bill request, one below the lowest existing id when that id
    ''' is under -1. For example, a minimum of -5 gives -6. A minimum of -1, 0 or any positive value
    ''' gives -2.
    ''' </summary>
    Private Function getIdTavolo_nuovaRichiestaConto() As Long
        Dim cn As SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
        Dim r = Due_DbUtils.ExecuteScalar(Of Long)("Select min(idTavolo) as 'minIdTavolo' from PIZ_tabComande", cn, 0L)
        If r <> 0 AndAlso r < -1 Then
            Return r - 1
        Else
            Return -2
        End If
    End Function


    ''' <summary>
    ''' Sets the new-line flag and checks the toggle. CmdAggiungi_Click unchecks the toggle on its
    ''' next run.
    ''' </summary>
    Private Sub cmdNuovaRiga_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            _modIndiceListaArticoli = True
            Me.cmdNuovaRiga.Checked = True

        Catch ex As Exception
            _log.Error("cmdNuovaRiga_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Shows add and/or diminish buttons for the tapped variation cell, depending on what that
    ''' variation allows.
    ''' </summary>
    Private Sub grdVariazioni_CellClick(ByVal sender As Object, ByVal e As Resco.Controls.SmartGrid.CellEventArgs) Handles grdVariazioni.CellClick
        Try
            Dim attivaAggiunta, attivaDiminuzione As Boolean


            InputPanel.Enabled = False
            grdVariazioni.Focus()
            Dim I As Integer
            Dim vettore As Integer

            ' This local is set but not read later in the method.
            Dim indiceVariazionePascal As Integer = _currentItemSelectedForVariazione

            Dim hashindice As EasyPDA_Utils.Due_HashListItemVettore
            ' The cell becomes a linear index (row * columns + column). With 4 columns, row 1 and
            ' column 3 give 7. The loop searches the 1-based _hashIndiciVariazioni for the entry
            ' with that index. If several match, the last one wins; if none match, vettore stays
            ' 0.
            For I = 1 To _hashIndiciVariazioni.Count
                hashindice = _hashIndiciVariazioni.Item(I)
                If hashindice.indexList = grdVariazioni.SelectedCell.RowIndex * (grdVariazioni.Columns.Count) + grdVariazioni.SelectedCell.ColumnIndex Then
                    vettore = hashindice.indexVettore
                End If
            Next

            ' Some variation categories filter their items by the dish's ingredients. The position
            ' then refers to that filtered array, so the same array must be rebuilt for the line's
            ' dish before it can be indexed.
            If _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).getFiltroIngredientiPietanza Then
                Dim idPietanza = getIdPietanza_Riga(_currentItemSelectedForVariazione)
                Dim pietanza = Due_DataContext.Categorie.FindPietanzaById(idPietanza)
                If pietanza Is Nothing Then
                    Throw New InvalidOperationException("Pietanza variazione non trovata per ID = " & idPietanza)
                End If
                Dim arrayVariazioniPerPietanza = _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).getFiltroVariazioni_IngredientiPietanza(pietanza)

                If arrayVariazioniPerPietanza(vettore).GetAttivaAggiunta Then
                    attivaAggiunta = True
                Else
                    attivaAggiunta = False
                End If

                If arrayVariazioniPerPietanza(vettore).GetAttivaDiminuzione Then
                    attivaDiminuzione = True
                Else
                    attivaDiminuzione = False
                End If

                If attivaAggiunta Then
                    If attivaDiminuzione Then
                        Me.showPulsantiVariazioni(True, True)
                    Else
                        Me.showPulsantiVariazioni(True, False)
                    End If
                Else
                    ' In the filtered branch, a variation that allows neither action leaves the
                    ' buttons as they were.
                    If attivaDiminuzione Then
                        Me.showPulsantiVariazioni(False, True)
                    End If
                End If
            Else
                If _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(vettore).GetAttivaAggiunta Then
                    If _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(vettore).GetAttivaDiminuzione Then
                        Me.showPulsantiVariazioni(True, True)
                    Else
                        Me.showPulsantiVariazioni(True, False)
                    End If
                Else
                    ' In the unfiltered branch, any variation without adding shows only the
                    ' diminish button.
                    Me.showPulsantiVariazioni(False, True)
                End If
            End If

        Catch ex As Exception
            _log.Error("grdVariazioni_CellClick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub


    ''' <summary>
    ''' The dish search reruns on every text change, including the programmatic clear in
    ''' CmdAggiungi_Click.
    ''' </summary>
    Private Sub txtRicerca_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRicerca.TextChanged
        Try
            cmdRicerca_Click(sender, e)
        Catch ex As Exception
            _log.Error("txtRicerca_TextChanged: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Each change to the variation search text reloads the variation grid with the current filter.
    ''' </summary>
    Private Sub txtRicercaVariazioni_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRicercaVariazioni.TextChanged
        Try
            comboVariazioni_SelectedIndexChanged(sender, e)
        Catch ex As Exception
            _log.Error("txtRicercaVariazioni_TextChanged: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, queues the current order locally, tears down the screen's graphic
    ''' structures and sets the navigation state to table selection before closing. The next screen
    ''' then starts from the table list.
    ''' </summary>
    Private Sub MenuSospendiComanda_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuSospendiComanda.Click
        Try
            If MsgBox("Sospendere la comanda corrente?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                Due_OrderManDAL.AccodaComandaLocale(_idtavolo, Me.Modifica)
                Me.ChiudiStruttureGrafiche(True)

                Me.grdCategorie.Refresh()
                Me.grdPietanze.Refresh()

                Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo
                Me.Close()
            End If
        Catch ex As Exception
            _log.Error("MenuSospendiComanda_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Clears the button guard and turns Add and Diminish back on by hand, for when a handler left
    ''' them locked.
    ''' </summary>
    Private Sub mnuSbloccaTasti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSbloccaTasti.Click
        Try
            cmdDiminuisci.Enabled = True
            cmdAggiungi.Enabled = True
            _semaforoPulsanti = False
        Catch ex As Exception
            _log.Error("mnuSbloccaTasti_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

End Class
