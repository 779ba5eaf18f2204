' Event handlers for the order form's ingredient search, quick code entry, portion formats,
' separate bills and the category grid. Ingredients picked by the user are kept in the 1-based
' Collection _ingredientiSelezionati, which mirrors the ListaIngredientiSelezionati grid row by
' row. A search fills _pietanzeTrovate (also 1-based) and ListaPietanzeIngredienti in the same
' order, so a grid row index plus one addresses the matching dish. Showing the ingredient or code
' frame swaps _vettArticoli for a clone of the article list, and closing the ingredient frame
' restores it from _vettArticoliSaved. The format handlers and the dish re-add path act on the
' order row stored in _listArticoliIndexStored, which grdPietanze_SelectionChanged keeps current.
Imports Due.Utils
Imports EasyPDA_BO
Imports EasyPDA_BO.Due.EasyPDA.BO
Imports EasyPDA_Form
Imports EasyPDA_Form.Due.EasyPDA.Forms
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Environment.Due_Environment
Imports EasyPDA_Environment.Due.EasyPDA.Utils.Environment


Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removes the selected ingredient from both the collection and the grid, so the two stay
    ''' aligned by position.
    ''' </summary>
    Private Sub cmdRimuoviIngrediente_Click(ByVal sender As System.Object, _
                                            ByVal e As System.EventArgs)
        ' Any failure is logged with its extended description and shown to the user as a readable
        ' message; every handler in this class does the same.
        Try
            If Me.ListaIngredientiSelezionati.Rows.Count = 0 Then
                Return
            End If


            ' A negative RowIndex means nothing is selected, so there is nothing to remove.
            If Me.ListaIngredientiSelezionati.SelectedCell.RowIndex < 0 Then
                Return
            End If


            ' The Collection is 1-based while grid rows start at 0, so grid row 0 maps to
            ' collection item 1. The collection item is removed first, while the selected row
            ' still exists.
            _ingredientiSelezionati.Remove(Me.ListaIngredientiSelezionati.SelectedCell.RowIndex + 1)
            Me.ListaIngredientiSelezionati.SuspendLayout()
            Me.ListaIngredientiSelezionati.Rows.RemoveAt(ListaIngredientiSelezionati.SelectedCell.RowIndex)

            Me.ListaIngredientiSelezionati.ResumeLayout()

        Catch ex As Exception
            _log.Error("cmdRimuoviIngrediente_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the list of dishes that match the selected ingredients, one single-column grid row
    ''' per dish, in the order returned by the search.
    ''' </summary>
    Private Sub cmdRicercaPietanze_ingredienti_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs)
        Dim i As Integer
        Dim myRow As Resco.Controls.SmartGrid.Row
        Dim cols() As String
        Dim objPietanzaIng As PietanzaIng

        Try


            cols = New String(0) {}


            ' The old results are cleared before the empty check, so an empty selection leaves an
            ' empty list behind.
            Me.ListaPietanzeIngredienti.Rows.Clear()
            Me.ListaPietanzeIngredienti.Refresh()

            'Se non ci sono ingredienti selezionati esco
            If (_ingredientiSelezionati.Count = 0) Then Return

            ' The search button stays disabled while the search runs and is re-enabled on both the
            ' normal path and the Catch path.
            Me.cmdRicercaPietanze_ingredienti.Enabled = False

            Me.ListaPietanzeIngredienti.SuspendLayout()

            '_pietanzeTrovate indicizzato partendo da 1
            _pietanzeTrovate = Due_DataContext.Ingredienti.ricercaPietanze(_ingredientiSelezionati)

            ' Runs from 1 to Count because _pietanzeTrovate is 1-based. For example, 3 results
            ' give grid rows 0, 1 and 2 for items 1, 2 and 3.
            For i = 1 To _pietanzeTrovate.Count

                myRow = New Resco.Controls.SmartGrid.Row()
                cols = New String(0) {}

                objPietanzaIng = _pietanzeTrovate.Item(i)

                cols(0) = objPietanzaIng.Descrizione

                myRow.StringData = cols
                Me.ListaPietanzeIngredienti.Rows.Add(myRow)
            Next

            Me.ListaPietanzeIngredienti.ResumeLayout()
            Me.ListaPietanzeIngredienti.Refresh()

            'Abilito il comando di ricerca
            Me.cmdRicercaPietanze_ingredienti.Enabled = True
        Catch ex As Exception
            Me.cmdRicercaPietanze_ingredienti.Enabled = True
            _log.Error("cmdRicercaPietanze_ingredienti_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Adds the dish picked from the ingredient search to the order. Picking the same dish again
    ''' updates the quantity of the stored row instead of adding another row.
    ''' </summary>
    Private Sub cmdAggiungiPietanzaDaIngredienti_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs)
        Try

            If Me.ListaPietanzeIngredienti.Rows.Count = 0 Then
                Return
            End If


            If Me.ListaPietanzeIngredienti.SelectedCell.RowIndex < 0 Then
                Return
            End If


            Dim objPietanzaIng As PietanzaIng

            ' The grid row index plus one gives the 1-based item in _pietanzeTrovate that was
            ' filled in the same order.
            objPietanzaIng = _pietanzeTrovate.Item(Me.ListaPietanzeIngredienti.SelectedCell.RowIndex + 1)
            _idArticolo = objPietanzaIng.IdPietanza
            ' The dish's category becomes the category used when variations are added next.
            _currentCategoriaForVariazione = objPietanzaIng.IdCategoria


            'Inserisco l'articolo
            If _idArticolo <> _lastPietRicercaInserita Then
                _modIndiceListaArticoli = True
            Else
                _modIndiceListaArticoli = False
            End If

            'L'articolo inserito diventa "precedente"
            _lastPietRicercaInserita = _idArticolo

            ' First pick of dish A inserts a new row. A second pick of A in a row instead calls
            ' aggiornaQuantitaArticolo on the row at _listArticoliIndexStored, using the number in
            ' txtVisoreBold (for example "3" gives 3.0), or 1 when the visor does not hold a
            ' number.
            If _modIndiceListaArticoli Then
                inserisciArticoloById(_idArticolo)
            Else
                _idriga = _comandaDS.Rows(_listArticoliIndexStored).IdRiga

                ' A stored row that is a variation does not get its quantity changed; the handler
                ' returns before _comandaModificata is set.
                If (isVariazione(_idriga)) Then Return

                If (IsNumeric(txtVisoreBold.Text)) Then
                    aggiornaQuantitaArticolo(_idriga, CDbl(txtVisoreBold.Text), CType(-1, Due_FormatoPietanza), CType(-1, Due_FormatoPietanza))
                Else
                    aggiornaQuantitaArticolo(_idriga, 1, CType(-1, Due_FormatoPietanza), CType(-1, Due_FormatoPietanza))
                End If
            End If
            _comandaModificata = True
            _modIndiceListaArticoli = False

        Catch ex As Exception
            ' The flag is cleared on failure as well, so a failed add does not affect the next
            ' one.
            _modIndiceListaArticoli = False
            _log.Error("cmdAggiungiPietanzaDaIngredienti_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the ingredient frame. A second press while the frame is visible goes through
    ''' cmdNascondiIngredienti_Click, which restores the previous state. Nothing happens while the
    ''' order list is shown.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles MenuItem25.Click
        Try
            If _isListaComandaVisibile Then Return


            If frameIngredienti.Visible Then
                cmdNascondiIngredienti_Click(sender, e)
                Return
            End If

            ' The frame is known to be hidden at this point, so this shows it.
            ShowFrame(frameIngredienti, Not frameIngredienti.Visible)
            cmdPreferiti.Visible = False

            MenuItem2.Enabled = False
            MenuItem5.Enabled = False
            MenuItem1.Enabled = False
            MenuItem3.Enabled = False

            ' MenuItem3 ends up enabled only when the frame did not become visible.
            MenuItem3.Enabled = Not frameIngredienti.Visible


            If (frameIngredienti.Visible) Then

                ' Saves a copy of the current article list before replacing it, so that
                ' cmdNascondiIngredienti_Click can put it back.
                _vettArticoliSaved.Clear()
                _vettArticoliSaved.AddRange(_vettArticoli)

                '2010_07_01 Modifica il modo con cui visualizza gli oggetti. Std e' istanziato
                _vettArticoli = Due_DataContext.Categorie.GetListaArticoliClone()
            End If

        Catch ex As Exception
            _log.Error("MenuItem8_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Starts a new empty ingredient collection and empties its grid, keeping the two aligned.
    ''' </summary>
    Private Sub cmdClearIngredienti_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs)
        Try
            _ingredientiSelezionati = Nothing
            _ingredientiSelezionati = New Collection
            Me.ListaIngredientiSelezionati.SuspendLayout()

            Me.ListaIngredientiSelezionati.Rows.Clear()

            Me.ListaIngredientiSelezionati.ResumeLayout()

        Catch ex As Exception
            _log.Error("cmdClearIngredienti_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Hides the ingredient frame, enables the menus again, restores _vettArticoli from the saved
    ''' copy and empties both result grids, then shows the article frame.
    ''' </summary>
    Private Sub cmdNascondiIngredienti_Click(ByVal sender As System.Object, _
                               ByVal e As System.EventArgs)
        Try

            ShowFrame(frameIngredienti, False)
            cmdPreferiti.Visible = True

            MenuItem2.Enabled = True
            MenuItem5.Enabled = True
            MenuItem1.Enabled = True
            MenuItem3.Enabled = True

            MenuItem3.Enabled = True


            ' _vettArticoli is cleared and refilled in place rather than reassigned, so the saved
            ' list's contents are copied back before the saved list is cleared.
            _vettArticoli.Clear()
            If Not _vettArticoliSaved Is Nothing Then
                _vettArticoli.AddRange(_vettArticoliSaved)
            End If

            _vettArticoliSaved.Clear()

            Me.ListaPietanzeIngredienti.Rows.Clear()
            Me.ListaIngredientiSelezionati.Rows.Clear()


            'Proseguo come se tornassi indietro
            ShowFrame(frameArticoli, True)
        Catch ex As Exception
            _log.Error("cmdNascondiIngredienti_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Applies the quarter portion format to the order row stored in _listArticoliIndexStored,
    ''' unless that row is a variation.
    ''' </summary>
    Private Sub menuQuarto_Pietanza_Click(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) _
                               Handles MenuItem29.Click
        Try
            Dim idRiga As Integer
            idRiga = _comandaDS.Rows(_listArticoliIndexStored).IdRiga

            If (isVariazione(idRiga)) Then Return


            UpdateFormatoPietanza(idRiga, Due_FormatoPietanza.Quarto)


            _comandaModificata = True

        Catch ex As Exception
            _log.Error("menuQuarto_Pietanza_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Handles the menu items built by creaMenuFormatiPietanza and maps their tag to a free portion
    ''' format.
    ''' </summary>
    Private Sub menuFormatoPersonalizzato_Click(ByVal sender As System.Object, _
                              ByVal e As System.EventArgs)
        Dim senderMenu As Due_TaggedMenuItem
        Dim idRiga As Integer
        Dim tagMenu As String = ""
        Dim formatoSelezionato As EasyPDA_BO.Due.EasyPDA.BO.Due_FormatoPietanza
        Try

            ' A sender that is not a Due_TaggedMenuItem leaves tagMenu empty, so no format is
            ' applied.
            If (TypeOf (sender) Is Due_TaggedMenuItem) Then
                senderMenu = CType(sender, Due_TaggedMenuItem)
                tagMenu = senderMenu.Tag
            End If

            idRiga = _comandaDS.Rows(_listArticoliIndexStored).IdRiga


            If (isVariazione(idRiga)) Then Return

            If tagMenu <> "" Then
                ' Tags "FP_1" to "FP_4" come from buttons 0 to 3. For example, button 2 gets tag
                ' "FP_3", which selects TerzoLibero.
                Select Case tagMenu
                    Case "FP_1"
                        formatoSelezionato = Due_FormatoPietanza.PrimoLibero
                    Case "FP_2"
                        formatoSelezionato = Due_FormatoPietanza.SecondoLibero
                    Case "FP_3"
                        formatoSelezionato = Due_FormatoPietanza.TerzoLibero
                    Case "FP_4"
                        formatoSelezionato = Due_FormatoPietanza.QuartoLibero
                End Select

                UpdateFormatoPietanza(idRiga, formatoSelezionato)
                _comandaModificata = True

            End If

        Catch ex As Exception
            _log.Error("menuFormatoPersonalizzato_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try

    End Sub

    ''' <summary>
    ''' The code box is emptied after both a valid and an invalid code.
    ''' </summary>
    Private Sub ButtonEx10_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs)
        Try
            ' The dish of the typed code, added as a new row (CmdAggiungi_Click does so with the code frame).
            Dim ris As EasyPDA_BO.Pietanza = GetArticoloByCodice(txtCodice.Text)
            If ris Is Nothing Then
                MsgBox("Codice non valido", MsgBoxStyle.Exclamation)
            ElseIf inserisciArticoloById(ris.getIdPietanza) Then
                ' The last searched code and the modified flag are updated only when
                ' inserisciArticoloById reports success.
                _lastCodiceRicercato = ris.codiceArticoloPietanza
                Me._comandaModificata = True
                _modIndiceListaArticoli = False
            End If
            txtCodice.Text = ""
        Catch ex As Exception
            _log.Error("ButtonEx10_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Handles both MenuItem12 and MenuItem19. While the order list is shown, it only hides the
    ''' code frame. Otherwise it toggles the code frame at the top-left corner and reloads the
    ''' article list to match.
    ''' </summary>
    Private Sub MenuItem12_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                 Handles MenuItem12.Click, MenuItem19.Click
        Try
            If _isListaComandaVisibile Then
                ShowFrame(frameCodici, False)
            Else
                ' Setting this flag marks that the next dish should be inserted as a new row.
                _modIndiceListaArticoli = True

                frameCodici.Left = 0
                frameCodici.Top = 0

                '2010_06_28 
                'Aggiorno la lista degli articoli
                '"Cerca articolo" visualizza sempre tutti gli articoli della categoria
                'corrente
                If frameCodici.Visible = False Then
                    'da (False to True) - Prendo gli articoli attualmente visibili a video
                    _vettArticoli = Due_DataContext.Categorie.GetListaArticoliClone()
                Else
                    '(True to False)
                    '2010_06_28 - Carico gli articoli associati alla categoria attiva
                    caricaLista(_idCategoriaCorrente, _cercaInTutteLeCategorie, False, -1)

                End If


                ' Focus goes to the code box so that a code can be typed right after the frame
                ' appears.
                ShowFrame(frameCodici, (Not frameCodici.Visible))
                txtCodice.Focus()

                'Se esco dalla visualizazione dei codici aggiorno la lista delle categorie
                If (frameCodici.Visible = False) Then
                    ShowFrame(frameArticoli)
                End If

            End If


        Catch ex As Exception
            _log.Error("MenuItem12_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the typed code as an added variation. The code box and the active variation code
    ''' are reset whether or not the variation is found.
    ''' </summary>
    Private Sub VarCodiceAggiunta_Click(ByVal sender As System.Object, _
                                        ByVal e As System.EventArgs)
        Try

            '2010_09_23
            If AddVariazioneByCodice(txtCodice.Text, EasyPDA_BO.Variazione.kTipoVariazione.Aggiunta) = False Then
                MessageBox.Show("Variazione in aggiunta non trovata per il codice " & txtCodice.Text)
            End If

            _codiceVariazioneAttiva = -1
            txtCodice.Text = ""
        Catch ex As Exception
            _log.Error("VarCodiceAggiunta_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Same as VarCodiceAggiunta_Click, but the variation is applied as a decrease.
    ''' </summary>
    Private Sub VarCodiceDiminuzione_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs)
        Try


            '2010_09_23
            If AddVariazioneByCodice(txtCodice.Text, EasyPDA_BO.Variazione.kTipoVariazione.Diminuzione) = False Then
                MessageBox.Show("Variazione in diminuzione non trovata per il codice " & txtCodice.Text)
            End If
            _codiceVariazioneAttiva = -1
            txtCodice.Text = ""

        Catch ex As Exception
            _log.Error("VarCodiceDiminuzione_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub


    ''' <summary>
    ''' Aggiunge la variazione specificata tramite codice
    ''' </summary>
    Private Function AddVariazioneByCodice(ByVal codice As String, ByVal tipo As EasyPDA_BO.Variazione.kTipoVariazione) As Boolean

        'Carico la variazione dal database
        Dim idVariazione As Integer
        ' The id is parsed from the text box. A value such as "1.5" passes IsNumeric, but
        ' Integer.Parse then throws, and the exception reaches the caller's Catch block.
        Dim objVariazione As EasyPDA_BO.Variazione

        If IsNumeric(txtCodice.Text) = True Then
            idVariazione = Integer.Parse(txtCodice.Text)

            objVariazione = EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GetVariazioneById(idVariazione)

            ' Returns True only when the text is numeric and a variation with that id exists. In
            ' every other case, False lets the caller show its "not found" message.
            If (Not objVariazione Is Nothing) Then
                AggiungiVariazione(tipo, objVariazione)
                Return True
            End If
        End If

        Return False
    End Function

    ''' <summary>
    ''' Opens the separate bills dialog, which needs the order to be printed and successfully sent
    ''' to the server first, then reloads the order grid.
    ''' </summary>
    Private Sub MenuItem10_Click(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles MenuItem11.Click
        Dim backOnline As Boolean
        Dim conto As FrmContiSeparati
        Dim param As Integer
        Try

            ' An order with any row not yet printed cannot be split into separate bills.
            If Not IsComandaStampata(_idcomanda) Then
                MsgBox("Stampare la comanda prima di creare un conto separato", MsgBoxStyle.Information, "Rete")
                Return
            End If


            'Provo ad inviare al server 
            If EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.InviaComandaAServer(_idtavolo, _
                                                                         _idsala, _
                                                                         Modifica, _
                                                                         param, _
                                                                         backOnline, _
                                                                         -1, _
                                                                         False) = False Then

                ' With backOnline set, the order is queued for later sending, so the form closes
                ' and navigation goes back to table selection. A failure without backOnline just
                ' returns.
                If (backOnline = True) Then
                    MsgBox("Non c'è copertura di rete. Comanda sospesa in attesa di invio", MsgBoxStyle.Information, "Rete")

                    'Chiudo le strutture grafiche 
                    ChiudiStruttureGrafiche(True)

                    'Back to SelezioneTavolo!

                    '2010_02_26 - Variabile globale
                    Due_NavigationWorkFlow.State = Due_NavigationState.SelezioneTavolo

                    Me.Close()

                End If

                Return

            End If


            ' A param of -1 after a send that did not report failure is treated as an error.
            If param = -1 Then
                MsgBox("Errore durante l'invio della comanda.", MsgBoxStyle.Critical, "Errore")
                Return
            End If

            '''''''''''''''''''''''''''''
            ' Apro il form di "Conti Separati"
            conto = New FrmContiSeparati
            ' The dialog is shown modally and disposed before FillDatagrid reloads the order from
            ' the table and room.
            conto.Init(_idsala, _idtavolo)
            conto.ShowDialog()
            conto.Dispose()
            conto = Nothing
            '''''''''''''''''''''''''''''

            FillDatagrid(Me._isListaComandaVisibile, _idtavolo, _idsala, False, True, False)
        Catch ex As Exception
            _log.Error("MenuItem10_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

#Region "EventiTouch"



    ''' <summary>
    ''' A click on a category cell loads that category's articles, and a click on a daily menu cell
    ''' loads that menu. Any other cell is ignored.
    ''' </summary>
    Private Sub grdCategorie_CellClick(ByVal sender As Object, _
                                       ByVal e As Resco.Controls.SmartGrid.CellEventArgs) _
                                       Handles grdCategorie.CellClick
        Dim elemento As ElementoGriglia
        Dim id As Integer
        Dim isMenuGiorno As Boolean
        Dim idMenu As Integer
        Try

            ' Choosing a category always ends the search across all categories.
            _cercaInTutteLeCategorie = False


            elemento = TryCast(e.Cell.Data, ElementoGriglia)
            If (elemento Is Nothing) Then Return


            If (elemento.Tipo = ElementoGriglia.TipoElementoGriglia.Categoria) Then

                id = elemento.Id
                isMenuGiorno = False
                idMenu = -1
                _idCategoriaCorrente = id

            ElseIf (elemento.Tipo = ElementoGriglia.TipoElementoGriglia.MenuDelGiorno) Then

                ' For a daily menu the category id passed is 0, the element id goes in idMenu, and
                ' the current category is set to -1.
                id = 0
                isMenuGiorno = True
                idMenu = elemento.Id
                _idCategoriaCorrente = -1

            Else
                'Nop
                Return

            End If



            'Carica!
            aggiornaCategoria(id, _
                              isMenuGiorno, _
                              idMenu)

            ' Focus returns to the quantity visor after loading.
            txtVisoreBold.Focus()

        Catch ex As Exception
            _log.Error("grdCategorie_CellClick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' Picks the cell style by element type. Cells without an ElementoGriglia get the neutral
    ''' style.
    ''' </summary>
    Private Sub grdCategorie_CustomizeCell(ByVal sender As Object, _
                                           ByVal e As Resco.Controls.SmartGrid.CustomizeCellEventArgs) _
                                           Handles grdCategorie.CustomizeCell
        Dim elemento As ElementoGriglia
        Try


            elemento = TryCast(e.Cell.Data, ElementoGriglia)
            If (elemento Is Nothing) Then
                e.Cell.Style = Me.grdCategorie.Styles("CelleNeutro")
                Return
            End If


            If (elemento.Tipo = ElementoGriglia.TipoElementoGriglia.Categoria) Then
                e.Cell.Style = Me.grdCategorie.Styles("CelleCategorie")

            ElseIf (elemento.Tipo = ElementoGriglia.TipoElementoGriglia.MenuDelGiorno) Then
                e.Cell.Style = Me.grdCategorie.Styles("CelleMenuGiorno")

            Else
                e.Cell.Style = Me.grdCategorie.Styles("CelleNeutro")
            End If

        Catch ex As Exception
            _log.Error("grdCategorie_CustomizeCell: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub



    ''' <summary>
    ''' While the order list is shown, this records the selected row. If that row is a dish rather
    ''' than a variation, it also becomes the target for the next variation. Otherwise it only
    ''' raises _modIndiceListaArticoli.
    ''' </summary>
    Private Sub grdPietanze_SelectionChanged(ByVal sender As System.Object, _
                                             ByVal e As System.EventArgs) _
                                             Handles grdPietanze.SelectionChanged
        'Lista Pietanze
        'Variazioni

        'Uso <MODIFICA INDICE LISTA ARTICOLI>  per capire se sono in "Aggiungi pietanza" o in "Lavora comanda"
        If _isListaComandaVisibile = True Then
            Try
                If Me.grdPietanze.Rows.Count = 0 Then Return

                If Me.grdPietanze.SelectedCell.RowIndex = -1 Then Return

                ' The same index is stored in two fields: one is read by the format and quantity
                ' handlers, the other by the variation logic.
                _listArticoliIndexStored = Me.grdPietanze.SelectedCell.RowIndex
                _listaDettaglioCurrentRowIndex = Me.grdPietanze.SelectedCell.RowIndex


                'Prendo la pietanza associata alla variazione selezionata
                If _comandaDS.Rows(_listaDettaglioCurrentRowIndex).IsVariazione = False Then
                    _currentItemSelectedForVariazione = _comandaDS.Rows(_listaDettaglioCurrentRowIndex).IdRiga
                    _currentCategoriaForVariazione = _comandaDS.Rows(_listaDettaglioCurrentRowIndex).IdCategoria

                End If

            Catch ex As Exception
                _log.Error("grdPietanze_SelectionChanged: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)

                ' After an error, the detail index falls back to the first row, but only when the
                ' order has rows.
                If _comandaDS.Rows.Count = 0 Then Return

                _listaDettaglioCurrentRowIndex = 0
            End Try
        Else
            _modIndiceListaArticoli = True
        End If
    End Sub

    ''' <summary>
    ''' Adds one menu item under MenuItem5 for each visible format button, at most four. Each item
    ''' is tagged "FP_" followed by the button number plus one and is handled by
    ''' menuFormatoPersonalizzato_Click.
    ''' </summary>
    Private Sub creaMenuFormatiPietanza()
        Dim i As Integer
        For i = 0 To 3
            If Due_FormUtils.FormatiPulsanti(i).visible = True Then

                ' The _tagMenuItem field is replaced with a new object on each pass, so it ends up
                ' holding only the last item added.
                _tagMenuItem = New Due_TaggedMenuItem()
                _tagMenuItem.Text = Due_FormUtils.FormatiPulsanti(i).descrizionePulsante
                _tagMenuItem.Tag = "FP_" & CStr(i + 1)


                AddHandler _tagMenuItem.Click, AddressOf menuFormatoPersonalizzato_Click

                MenuItem5.MenuItems.Add(_tagMenuItem)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Finds the price of a variation for a dish's category, portion format and price list by
    ''' scanning every variation group associated with that category.
    ''' </summary>
    Private Function getPrezzoVariazione(ByVal idCategoriaPietanzaMaster As Integer, _
                                         ByVal idVariazione As Integer, _
                                         ByVal tipo As EasyPDA_BO.Variazione.kTipoVariazione, _
                                         ByVal formato As EasyPDA_BO.Due.EasyPDA.BO.Due_FormatoPietanza, _
                                         ByVal idListino As Integer) _
                                         As Double

        Dim position As Integer
        Dim objCategoria As Categoria

        ' The category id is turned into a position first, because categories are fetched by
        ' index.
        position = Due_DataContext.Categorie.getPositionFromId(idCategoriaPietanzaMaster)


        Dim objListaVariazioni As EasyPDA_BO.ListaVariazioni
        objCategoria = Due_DataContext.Categorie.GetCategoriaByIndex(position)
        objListaVariazioni = objCategoria.getVariazioniAssociate()

        Dim categorieVariazione As EasyPDA_BO.TipologiaVariazione
        Dim vettVariazioni() As EasyPDA_BO.Variazione
        Dim itemVariazione As EasyPDA_BO.Variazione

        _log.Debug("getPrezzoVariazione - categoria " & Convert.ToString(position))


        For Each categorieVariazione In objListaVariazioni.GetCategorieVariazioniArray()

            vettVariazioni = categorieVariazione.getListaVariazioni()
            For Each itemVariazione In vettVariazioni
                ' The first variation whose id matches decides the result. For example, format
                ' Mezzo returns getPrezzoMezza(idListino, tipo).
                If itemVariazione.getId = idVariazione Then
                    If formato = Due_FormatoPietanza.Mezzo Then
                        getPrezzoVariazione = itemVariazione.getPrezzoMezza(idListino, tipo)
                    ElseIf formato = Due_FormatoPietanza.Quarto Then
                        getPrezzoVariazione = itemVariazione.getPrezzoQuarto(idListino, tipo)
                    ElseIf formato = Due_FormatoPietanza.terzo Then
                        getPrezzoVariazione = itemVariazione.getPrezzoTerzo(idListino, tipo)
                    ElseIf formato = Due_FormatoPietanza.PrimoLibero Then
                        getPrezzoVariazione = itemVariazione.getPrezzoLibero1(idListino, tipo)
                    ElseIf formato = Due_FormatoPietanza.SecondoLibero Then
                        getPrezzoVariazione = itemVariazione.getPrezzoLibero2(idListino, tipo)
                    ElseIf formato = Due_FormatoPietanza.TerzoLibero Then
                        getPrezzoVariazione = itemVariazione.getPrezzoLibero3(idListino, tipo)
                    ElseIf formato = Due_FormatoPietanza.QuartoLibero Then
                        getPrezzoVariazione = itemVariazione.getPrezzoLibero4(idListino, tipo)
                    End If

                    objListaVariazioni = Nothing
                    categorieVariazione = Nothing
                    vettVariazioni = Nothing
                    itemVariazione = Nothing
                    ' When no variation matches, or the format is none of those listed, the
                    ' function returns the Double default of 0.
                    Exit Function
                End If
            Next
        Next

        objListaVariazioni = Nothing
        categorieVariazione = Nothing
        vettVariazioni = Nothing
        itemVariazione = Nothing
    End Function

    ''' <summary>
    ''' Counts the order's rows whose stampa is 0 or NULL and returns True only when there are none.
    ''' For example, 3 rows with one NULL give a count of 1 and False, while an order with no rows
    ''' gives True.
    ''' </summary>
    Private Function IsComandaStampata(ByVal idComanda As Integer) As Boolean
        Dim count As Integer
        count = Due.Data.Due_DbCeUtils.ExecuteScalar(Of Integer)("Select count(Riga) as numRighe from PIZ_tabComande where (stampa=0 or stampa is null) and idComanda=" & idComanda, _
                                                                 Due_OrderManDAL.GlobalLocalDbConnection, _
                                                                 0)

        If count = 0 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Gives the category grid the height in _altezzaGrdCategorie, then lines up the search buttons
    ''' and the search box directly under it.
    ''' </summary>
    Private Sub DisponiComponenti()

        grdCategorie.Size = New System.Drawing.Size(grdCategorie.Width, _altezzaGrdCategorie)
        cmdRicerca.Top = grdCategorie.Top + grdCategorie.Height
        cmdRicercaTutteCategorie.Top = grdCategorie.Top + grdCategorie.Height
        cmdClear.Top = grdCategorie.Top + grdCategorie.Height

        txtRicerca.Top = grdCategorie.Top + grdCategorie.Height

    End Sub

#End Region

End Class
