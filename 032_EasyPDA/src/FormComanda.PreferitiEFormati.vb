' Button, menu and grid handlers for the order form: switching between a 4x4 board of favourite
' buttons and the category article list, adding favourites, variations and ingredients, changing a
' row's portion format, and opening the order summary. Shared form flags tie them together:
' _isInPreferiti and _isListaComandaVisibile decide how grid clicks and cell styling behave.
' CaricaPreferiti fills _chiaviPulsantiPreferiti with "A<id>,C<category>" keys by slot, and
' aggiungiPreferito parses them by the same slot. _lastPreferitoPremuto and
' _modIndiceListaArticoli decide whether a press inserts a new row or changes the quantity of the
' stored row. Order rows are read from PIZ_TabComande on the shared local SQL CE connection, and
' most handlers log exceptions and show a readable message.
Imports System.Data.SqlServerCe
Imports Resco.Controls.SmartGrid
Imports Due.Utils
Imports Due.Data
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_BO
Imports EasyPDA_BO.Due.EasyPDA.BO
Imports EasyPDA_Settings
Imports EasyPDA_NET.Due.NET

Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form


#Region " Codice che tratta i pulsanti all'interno della form (esclusi i pulsanti che durante esecuzione agiscono sul dettaglio delle pietanze) "

    ''' <summary>
    ''' Flips the form-wide _nonStampare flag and mirrors it on the button's checked state; if the
    ''' search box has focus, focus moves to the display box first.
    ''' </summary>
    Private Sub cmdNonStampare_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If txtRicerca.Focused Then txtVisoreBold.Focus()
            _nonStampare = Not _nonStampare
            cmdNonStampare.Checked = _nonStampare
        Catch ex As Exception
            _log.Error("cmdNonStampare_Click: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

    Private Sub cmdTurnoCorrente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ShowFrame(Me.frameTurni, True)
        Catch ex As Exception
            _log.Error("cmdTurnoCorrente_Click: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the article list across all categories. The three search buttons are disabled for
    ''' the duration of caricaLista, and DoEvents lets that disabled state be processed before the
    ''' load starts. The catch block re-enables them as well, so a failed load does not leave the
    ''' search controls unusable.
    ''' </summary>
    Private Sub cmdRicercaTutteCategorie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            cmdClear.Enabled = False
            cmdRicerca.Enabled = False
            cmdRicercaTutteCategorie.Enabled = False
            Application.DoEvents()
            _cercaInTutteLeCategorie = True
            caricaLista(_idCategoriaCorrente, _cercaInTutteLeCategorie, False, -1)
            ' Marks the article index as changed once the new list is loaded.
            _modIndiceListaArticoli = True
            cmdClear.Enabled = True
            cmdRicerca.Enabled = True
            cmdRicercaTutteCategorie.Enabled = True
        Catch ex As Exception
            cmdClear.Enabled = True
            cmdRicerca.Enabled = True
            cmdRicercaTutteCategorie.Enabled = True
            _log.Error("cmdRicercaTutteCategorie_Click: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

    ''' <summary>
    ''' Reads the article id of row idRiga in the current order (_idcomanda), with -1 as
    ''' ExecuteScalar's extra argument; both values are integers concatenated into the SQL text.
    ''' </summary>
    Private Function getIdPietanza_Riga(ByVal idRiga As Integer) As Integer
        Return Due.Data.Due_DbCeUtils.ExecuteScalar(Of Integer)("Select idArticolo from PIZ_TabComande where riga=" & idRiga & " and idComanda=" & _idcomanda, Due_OrderManDAL.GlobalLocalDbConnection, -1)
    End Function


    ''' <summary>
    ''' Same lookup pattern as getIdPietanza_Riga, but for the day-menu id of the row.
    ''' </summary>
    Private Function GetIdMenuDelGiorno_Riga(ByVal idRiga As Int32) As Int32
        Return Due_DbCeUtils.ExecuteScalar(Of Int32)("SELECT idMenuDelGiorno FROM PIZ_tabComande WHERE riga = " & idRiga & " AND idComanda = " & _idcomanda, Due_OrderManDAL.GlobalLocalDbConnection, -1)
    End Function


    ''' <summary>
    ''' Rebuilds grdPietanze as the favourites board. The first pass asks posizionePulsantePreferito
    ''' for each favourite's slot k and stores, per slot, the label, the style key "ST_&lt;button
    ''' colour&gt;_&lt;text colour&gt;" and the click key "A&lt;id&gt;,C&lt;category&gt;". The
    ''' second pass lays the 16 slots out as 4 rows of 4 cells.
    ''' </summary>
    Private Sub CaricaPreferiti()
        ' Bound 15 gives 16 entries, indices 0 to 15, one per button slot.
        Dim stringheDiPosizioni(15) As String
        Dim i, j As Integer
        Dim str, chiave As String
        Dim molt As Integer
        Dim k As Integer
        Dim br As Row
        Dim colDesc(3) As String

        With grdPietanze
            .SuspendLayout()
            .Rows.Clear()

            ' The grid is switched to the favourites layout before its columns are created.
            Me.PosizionaGridComanda(kGridPietanze.kPreferiti)

            Due_RescoGridUtils.CreateColumns( _
            grdPietanze, _
            _numeroColonnePietanze, _
            True, _
            Alignment.Fill)

            ' With no favourites the grid is left cleared; ResumeLayout must still run because
            ' SuspendLayout was called above.
            If (Due_DataContext.Categorie.GetArticoliPreferitiCount() <= 0) Then
                .ResumeLayout()
                .Refresh()
                Exit Sub
            End If

            'Scorro i preferiti
            For i = 0 To Due_DataContext.Categorie.GetArticoliPreferitiCount() - 1

                'Ottengo la posizione del preferito dentro la griglia
                k = Due_DataContext.Categorie.posizionePulsantePreferito(Due_DataContext.Categorie.GetArticoloPreferitoByIndex(i).getIdPietanza())


                ' Favourites whose slot falls outside 0 to 15 get no button and no keys.
                If (k <= 15) And (k >= 0) Then 'Devono essere tutti compresi tra 0 e 15

                    'Descrizione che dovrà leggere sul pulsante
                    str = Due_DataContext.Categorie.GetArticoloPreferitoByIndex(i).GetDescrizionePulsante()

                    'Categoria del preferito
                    molt = Due_DataContext.Categorie.GetArticoloPreferitoByIndex(i).getCategoria()

                    'Memorizzo quali chiavi di colori sto utilizzando effettivamente
                    _chiaviStilePulsantiPreferiti(k) = "ST_" & Due_DataContext.Categorie.GetArticoloPreferitoByIndex(i).GetColorePulsante() & _
                                                                  "_" & Due_DataContext.Categorie.GetArticoloPreferitoByIndex(i).GetColoreTesto()


                    'Quando l'utente clicca il pulsante posso risalire dalla posizione
                    'all'id della pietanza e alla categoria
                    chiave = "A" & Due_DataContext.Categorie.GetArticoloPreferitoByIndex(i).getIdPietanza() & ",C" & molt

                    'In stringheDiPosizioni(k) è presente la descrizione della pietanza in posizione k
                    stringheDiPosizioni(k) = str

                    'in _chiaviPulsantiPreferiti() c'è l'array che mantiene gli id da caricare nella variabile _idarticolo
                    'in quel record n k.
                    _chiaviPulsantiPreferiti(k) = chiave
                End If
            Next i

            'Calcolo degli indici in griglia e inserimento pulsanti effettivo

            For i = 0 To 3

                ' Each row gets a newly allocated 4-element array rather than the one filled for
                ' the previous row.
                colDesc = New String(3) {}
                'Per ogni riga di 4 elementi
                'Inserisco il nome della pietanza (in base a quello che ho memorizzato in stringheDiPosizioni)
                'oppure ""
                For j = 0 To 3
                    ' Slots are row-major: row i, column j reads slot j + i * 4, so i = 2, j = 3
                    ' shows slot 11. Slots with no favourite show an empty cell.
                    If (stringheDiPosizioni(j + i * 4) Is Nothing) Then
                        colDesc(j) = ""
                    Else
                        colDesc(j) = stringheDiPosizioni(j + i * 4)
                    End If
                Next j

                'Costruisco una riga strutturata in quel modo
                br = New Row
                br.StringData = colDesc
                ' Integer division gives each of the four rows a quarter of the grid height less
                ' 2, e.g. a height of 200 gives rows of 48.
                br.Height = (grdPietanze.Height \ 4) - 2

                'Aggiungo quella riga
                .Rows.Add(br)
            Next i
            .ResumeLayout()
        End With
    End Sub

    ''' <summary>
    ''' Clicks are ignored while the order list is shown. Otherwise a non-empty cell adds the
    ''' article through CmdAggiungi_Click, but only in direct-insert mode or on the favourites
    ''' board. _showInputPanel is off during the add and back on afterwards.
    ''' </summary>
    Private Sub grdPietanze_CellClick(ByVal sender As Object, ByVal e As Resco.Controls.SmartGrid.CellEventArgs) Handles grdPietanze.CellClick
        Try
            _showInputPanel = False
            If _isListaComandaVisibile = False Then
                If Not e.Cell.Data Is Nothing Then
                    If _insertDirettoPietanze Or _isInPreferiti Then
                        CmdAggiungi_Click(sender, e)
                    End If
                End If
            End If
            _showInputPanel = True
            txtVisoreBold.Focus()
        Catch ex As Exception
            _log.Error("grdPietanze_CellClick: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the "RigaVariazione" grid style once and caches it in _lazyVariazioneStyle, so
    ''' CustomizeCell, which runs per cell, reuses it.
    ''' </summary>
    Private ReadOnly Property VariazioneStyle() As Resco.Controls.SmartGrid.Style
        Get
            If _lazyVariazioneStyle Is Nothing Then
                _lazyVariazioneStyle = grdPietanze.Styles("RigaVariazione")
            End If
            Return _lazyVariazioneStyle
        End Get
    End Property

    ''' <summary>
    ''' Same lazy lookup and caching for the "RigaNonStampabile" style.
    ''' </summary>
    Private ReadOnly Property NonStampabileStyle() As Resco.Controls.SmartGrid.Style
        Get
            If _lazyNonStampabileStyle Is Nothing Then
                _lazyNonStampabileStyle = grdPietanze.Styles("RigaNonStampabile")
            End If
            Return _lazyNonStampabileStyle
        End Get
    End Property

    ''' <summary>
    ''' Colours rows only while the order list is shown: variation rows get the variation style, and
    ''' non-variation rows that are not printable get the non-printable style. The Finally block
    ''' runs ResumeLayout even after an early Exit Sub. Errors here are only logged, with no message
    ''' box.
    ''' </summary>
    Private Sub grdPietanze_CustomizeCell(ByVal sender As Object, ByVal e As Resco.Controls.SmartGrid.CustomizeCellEventArgs) Handles grdPietanze.CustomizeCell
        Try
            grdPietanze.SuspendLayout()

            If e.Cell Is Nothing Then Exit Sub

            If e.Cell.RowIndex < 0 Then Exit Sub

            If _isListaComandaVisibile Then
                Dim row As Row = grdPietanze.Rows(e.Cell.RowIndex)

                If row Is Nothing Then
                    Exit Sub
                End If
                ' Column 4 flags a variation row; a value that cannot be converted counts as False
                ' through the default argument.
                Dim isVar As Boolean = Due_MathUtils.ToBoolNotNullable(row(4), False)
                If isVar Then
                    e.Cell.Style = VariazioneStyle
                Else
                    ' Column 5 is the printable flag; an unconvertible value also counts as False,
                    ' so such a row gets the non-printable style.
                    Dim stampabile As Boolean = Due_MathUtils.ToBoolNotNullable(row(5), False)
                    If Not stampabile Then
                        e.Cell.Style = NonStampabileStyle
                    End If
                End If
            End If

        Catch ex As Exception
            _log.Error("grdPietanze_CustomizeCell: " & ex.GetExtendedDescription(), ex)
        Finally
            grdPietanze.ResumeLayout()
        End Try
    End Sub


    ''' <summary>
    ''' Toggles between the favourites board and the category list.
    ''' </summary>
    Private Sub cmdPreferiti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPreferiti.Click
        Try

            ' Resetting these trackers to -1 and "" means the next favourite press never matches
            ' _lastPreferitoPremuto, because slots are 0 to 15. That press therefore always
            ' inserts a new row.
            _lastPietRicercaInserita = -1
            _lastPreferitoPremuto = -1
            _lastCodiceRicercato = ""

            ShowFrame(Me.frameCodici, False)

            _showInputPanel = False

            If _isInPreferiti = False Then

                ' Siamo dentro a preferiti
                _isInPreferiti = True

                ' Hiding the order list makes grdPietanze_CellClick act on the board's buttons.
                _isListaComandaVisibile = False

                ' Mi salvo la lista degli articoli, per non doverli rileggere dalla base dati col cambio di categoria
                _vettArticoli = Due_CollectionUtils.ToParentClass(Of Pietanza, PietanzaPreferita)(EasyPDA_BO.Due_DataContext.Categorie.GetListaArticoliPreferitiClone)


                txtVisoreBold.Visible = True
                cmdTurnoCorrente.Visible = True
                ' Per il visualizzatore del coperto
                cmdCoperti.Visible = True
                cmdNuovaRiga.Visible = True

                ' The menu caption offers the way back to the list view.
                Me.MenuItem3.Text = "Lista"

                CaricaStiliPulsantiPreferiti()

                ' Add and Decrease stay disabled on the board, where a button press adds the
                ' article itself.
                cmdAggiungi.Enabled = False
                cmdDiminuisci.Enabled = False

                Me.CaricaPreferiti()
            Else

                ' Leaving favourites re-enables Add and Decrease and marks the article index as
                ' changed before the category list is rebuilt.
                _isInPreferiti = False
                _modIndiceListaArticoli = True
                cmdAggiungi.Enabled = True
                cmdDiminuisci.Enabled = True

                Me.PosizionaGridComanda(kGridPietanze.kComanda)
                ' A nonzero LarghezzaTastoPietanza setting gives fixed-width, near-aligned
                ' columns, e.g. "120" gives width 120; "0" uses the default columns. A non-numeric
                ' setting makes CInt throw, and the catch below handles it.
                If CInt(SettingsHandler.Settings.GetString("LarghezzaTastoPietanza")) <> 0 Then
                    Due_RescoGridUtils.CreateColumns( _
                       Me.grdPietanze, _
                        Me._numeroColonnePietanze, _
                        True, _
                Alignment.Near, _
                        CInt(SettingsHandler.Settings.GetString("LarghezzaTastoPietanza")))
                Else
                    Due_RescoGridUtils.CreateColumns(Me.grdPietanze, Me._numeroColonnePietanze)
                End If

                ' The category is reloaded only when one is selected (id greater than 0).
                If _idCategoriaCorrente > 0 Then
                    aggiornaCategoria(_idCategoriaCorrente, False)
                End If
            End If

            _showInputPanel = True
        Catch ex As Exception
            ' The catch restores the input panel and both buttons, so a failure does not leave
            ' them off.
            _showInputPanel = True
            cmdAggiungi.Enabled = True
            cmdDiminuisci.Enabled = True
            _log.Error("cmdPreferiti_Click: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub


    ' Aggiunta, da scheda preferiti, di articoli.
    ' sola aggiunta. non gestisce diminuzioni
    Private Sub aggiungiPreferito(ByVal index As Integer)
        ' Parses the slot's key, e.g. "A12,C3" gives _idArticolo = 12 and
        ' _currentCategoriaForVariazione = 3. A slot different from the last one pressed inserts a
        ' new row through inserisciArticoloById. Pressing the same slot again updates the quantity
        ' of the stored row instead.
        Try
            Dim ch As String
            Dim vett() As String
            ' An index outside the array yields String.Empty, which the check below turns into a
            ' warning and an early exit.
            ch = _chiaviPulsantiPreferiti.SafeGetByIndex(index, String.Empty)
            If (ch = "" Or ch Is Nothing) Then
                _log.Warn("aggiungiPreferito: Impossibile ritornare un preferito valido per index=" & index)
                Exit Sub
            End If

            ' le chiavi hanno il formato
            '"A<CodicePietanza>,C<Categoria>" e sono memorizzate in _chiaviPulsantiPreferiti
            vett = Split(ch, ",")
            ' Keys built by CaricaPreferiti always contain the comma. A key without one would make
            ' vett(1) throw, and the catch handles it.
            _idArticolo = CInt(Replace(vett(0), "A", ""))
            'aggiorno anche la categoria che verrà passata alla gestione delle variazioni nel caso fosse necessario
            _currentCategoriaForVariazione = CInt(Replace(vett(1), "C", ""))

            If index <> _lastPreferitoPremuto Then
                _modIndiceListaArticoli = True
            Else
                _modIndiceListaArticoli = False
            End If

            _lastPreferitoPremuto = index
            If _modIndiceListaArticoli Then
                inserisciArticoloById(_idArticolo)
            Else

                ' Se sto inserendo l'articolo all'interno della comanda, non posso aggiungerlo se rimango
                ' su una riga che è una variazione
                _idriga = _comandaDS.Rows(_listArticoliIndexStored).IdRiga
                If isVariazione(_idriga) Then Exit Sub

                ' The display box's number is used as the quantity, e.g. "2" passes 2.0; any
                ' non-numeric text passes 1.0.
                If IsNumeric(txtVisoreBold.Text) Then
                    aggiornaQuantitaArticolo(_idriga, CDbl(txtVisoreBold.Text), -1, -1)
                Else
                    aggiornaQuantitaArticolo(_idriga, 1.0, -1, -1)
                End If
            End If

            _comandaModificata = True
            ' The flag is cleared on both paths, so each later press decides afresh.
            _modIndiceListaArticoli = False


        Catch ex As Exception
            _modIndiceListaArticoli = False
            _log.Error("aggiungiPreferito: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

    ''' <summary>
    ''' A variation can only be added after a dish has been inserted and when the variation grid has
    ''' rows. The search box is cleared afterwards when ClearRicercaPietanze is set.
    ''' </summary>
    Private Sub cmdAggiungiVarDim_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            If _ultimaPietanzaInserita = "" Then
                MsgBox("Non è possibile associare una variazione senza una pietanza.")
                Return
            End If

            cmdAggiungiVarDim.Focus()

            If grdVariazioni.Rows.Count = 0 Then Exit Sub

            Me.AggiungiVariazione(Variazione.kTipoVariazione.kListaVariazioni, Nothing)

            If SettingsHandler.Settings.GetBool("ClearRicercaPietanze") Then
                If txtRicercaVariazioni.Text <> "" Then
                    txtRicercaVariazioni.Text = ""
                End If
            End If
        Catch ex As Exception
            _log.Error("cmdAggiungiVarDim_Click: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

    ''' <summary>
    ''' Changes a row's portion format unless the row is already split, then calls
    ''' aggiornaQuantitaArticolo with quantity 0 and both the new and old formats. Example:
    ''' qta_Mezza 0.5 with null formato and kQuarto1 requested passes all three checks. The old
    ''' format is inferred as kMezza, giving (idRiga, 0, kQuarto1, kMezza).
    ''' </summary>
    Private Sub UpdateFormatoPietanza(ByVal idRiga As Integer, ByVal formato As Due_FormatoPietanza)
        Dim str As String

        str = "Select qta, qta_Mezza, formato from PIZ_TabComande where idComanda=" & _idcomanda & " and Riga=" & idRiga
        ' Using blocks dispose the adapter and the dataset on every exit, including the early Exit
        ' Sub calls.
        Using da As New SqlCeDataAdapter(str, Due_OrderManDAL.GlobalLocalDbConnection)


            Using rs As New DataSet

                da.Fill(rs, "Riga")

                'Controllo se la riga è piena o già divisa
                'Se riga piena riempio mezza o quarto o tutto.
                'Se la riga è già divisa non tento nulla.

                Dim qtam, q As Double
                Dim oldFormato As Due_FormatoPietanza
                With rs.Tables("Riga")
                    ' A row number that does not exist in the current order changes nothing.
                    If .Rows.Count = 0 Then Exit Sub

                    If Not IsDBNull(.Rows(0)("qta_Mezza")) Then
                        qtam = CDbl(.Rows(0)("qta_Mezza"))
                    Else
                        qtam = 0
                    End If

                    '1.7735 Se è null voglio che sia uguale a -1
                    If Not IsDBNull(.Rows(0)("formato")) Then
                        oldFormato = CInt(.Rows(0)("formato"))
                    Else
                        oldFormato = -1
                    End If

                    'Controllo se la pietanza è già divisa.
                    If qtam = 0 And (oldFormato = Due_FormatoPietanza.kQuarto1 Or _
                                     oldFormato = Due_FormatoPietanza.kQuarto2 Or _
                                     oldFormato = Due_FormatoPietanza.kQuarto3 Or _
                                     oldFormato = Due_FormatoPietanza.kQuarto4) And _
                                  (formato = Due_FormatoPietanza.kQuarto1 Or _
                                   formato = Due_FormatoPietanza.kQuarto2 Or _
                                   formato = Due_FormatoPietanza.kQuarto3 Or _
                                   formato = Due_FormatoPietanza.kQuarto4) Then
                        MsgBox("Pietanza già divisa. Impossibile continuare.", MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    ' A row with a half quantity cannot be split again into half, quarter or Seta.
                    If qtam <> 0 And (formato = Due_FormatoPietanza.kMezza Or _
                                      formato = Due_FormatoPietanza.kQuarto Or formato = Due_FormatoPietanza.kSeta) Then

                        'La pietanza è già divisa. Non posso fare niente
                        MsgBox("Pietanza già divisa. Impossibile continuare.", MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    ' A row with a half quantity whose old format is a quarter is also refused.
                    If qtam <> 0 And (oldFormato = Due_FormatoPietanza.kQuarto1 Or _
                                     oldFormato = Due_FormatoPietanza.kQuarto2 Or _
                                     oldFormato = Due_FormatoPietanza.kQuarto3 Or _
                                     oldFormato = Due_FormatoPietanza.kQuarto4) Then
                        MsgBox("Pietanza già divisa. Impossibile continuare.", MsgBoxStyle.Information)
                        Exit Sub
                    End If

                    'Se formato vecchio è vuoto allora assegna il formato in base alla quantità
                    If oldFormato = -1 And qtam <> 0 Then
                        ' Select Case compares Doubles exactly, so only 0.5, 0.25 and 0.33 map to
                        ' a format. Any other value leaves oldFormato at -1.
                        Select Case qtam
                            Case 0.5
                                oldFormato = Due_FormatoPietanza.kMezza
                            Case 0.25
                                oldFormato = Due_FormatoPietanza.kQuarto
                            Case 0.33
                                oldFormato = Due_FormatoPietanza.kSeta
                        End Select
                    End If

                    If Not IsDBNull(.Rows(0)("qta")) Then
                        q = CDbl(.Rows(0)("qta"))
                    End If

                    aggiornaQuantitaArticolo(idRiga, 0, formato, oldFormato)
                End With
            End Using

        End Using

    End Sub

    ''' <summary>
    ''' Shows or hides the two variation buttons; DoEvents and Refresh repaint the form straight
    ''' away.
    ''' </summary>
    Private Sub showPulsantiVariazioni(ByVal mostraAggiungi As Boolean, ByVal mostraDiminuisci As Boolean)


        cmdAggiungiVariazione.Visible = mostraAggiungi
        cmdAggiungiVarDim.Visible = mostraDiminuisci

        Application.DoEvents()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Applies the half format to the order row stored at _listArticoliIndexStored, skipping
    ''' variation rows, and marks the order as modified.
    ''' </summary>
    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem28.Click
        Try
            Dim idRiga As Integer  ' la riga che ha cliccato l'utente, restituita dalla lista
            idRiga = _comandaDS.Rows(_listArticoliIndexStored).IdRiga

            If isVariazione(idRiga) Then
                ' Se la riga su cui sto cliccando è una variazione, non continuare.
                Exit Sub
            End If

            UpdateFormatoPietanza(idRiga, Due_FormatoPietanza.kMezza)

            _comandaModificata = True

        Catch ex As Exception
            _log.Error("MenuItem28_Click: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

    ''' <summary>
    ''' The list-visibility flag is saved before inserisciRigaLibera and written back after it, so
    ''' the flag ends as it was. The row then opens for editing and both display boxes are cleared.
    ''' </summary>
    Private Sub mnuRigaLibera_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem27.Click
        Try
            Dim inLista As Boolean = _isListaComandaVisibile
            inserisciRigaLibera()
            _isListaComandaVisibile = inLista

            modificaPiatto(True)

            txtVisoreBold.Text = ""
            txtVisoreIngredienti.Text = ""

        Catch ex As Exception
            _log.Error("mnuRigaLibera_Click: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

    Private Sub MenuSvuota_Click_2(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem21.Click
        'bottone annulla in grande
        Try
            ' Deletes the current order; errors are logged and shown.
            EliminaComandaCorrente()
        Catch ex As Exception
            _log.Error("MenuSvuota_Click_2: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

    ''' <summary>
    ''' Shared by two menu items; the summary opens only if the server ping succeeds.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click, MenuItem23.Click
        Try
            ' Apri la schermata di riepilogo.

            If Not Due_NetUtils.PingServer("MenuItem5_Click", True) Then
                Exit Sub
            End If

            ShowRiepilogoComanda()

        Catch ex As Exception
            _log.Error("MenuItem5_Click: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub


    ''' <summary>
    ''' Passes room and table to the summary form, initialises it and shows it modally. The result
    ''' is True only when the form leaves "OK" in its Tag.
    ''' </summary>
    Private Function ShowRiepilogoComanda() As Boolean
        RiepilogoComandaForm.IdSala = _idsala
        RiepilogoComandaForm.IdTavolo = _idtavolo
        RiepilogoComandaForm.Init()
        RiepilogoComandaForm.ShowDialog()
        Return CType(RiepilogoComandaForm.Tag, String) = "OK"
    End Function

    ''' <summary>
    ''' All three ingredient grids get a single column.
    ''' </summary>
    Private Sub InizializzaGridIngredienti()

        Due_RescoGridUtils.CreateColumns(ListaIngredienti, 1)
        Due_RescoGridUtils.CreateColumns(ListaIngredientiSelezionati, 1)
        Due_RescoGridUtils.CreateColumns(ListaPietanzeIngredienti, 1)

    End Sub

    ''' <summary>
    ''' Adds the selected ingredient to the selected list at most once. _indexIngredienti maps the
    ''' visible row to the ingredient id, and the "I_&lt;id&gt;" key blocks duplicates. For example,
    ''' adding id 7 twice finds "I_7" the second time and does nothing.
    ''' </summary>
    Private Sub cmdAggiungiIngrediente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' An empty list or no selected row leaves the selection unchanged.
            If ListaIngredienti.Rows.Count = 0 Then Exit Sub
            If ListaIngredienti.SelectedCell.RowIndex < 0 Then Exit Sub

            Dim riga As New Row
            Dim st(0) As String
            Dim ing As Ingrediente

            ing = Due_DataContext.Ingredienti.trovaIngrediente(_indexIngredienti(ListaIngredienti.SelectedCell.RowIndex))
            If Not (_ingredientiSelezionati.Contains("I_" & ing.id)) Then
                _ingredientiSelezionati.Add(ing, "I_" & ing.id)

                st(0) = ing.descrizione
                riga.StringData = st
                ListaIngredientiSelezionati.SuspendLayout()
                ListaIngredientiSelezionati.Rows.Add(riga)
                ListaIngredientiSelezionati.ResumeLayout()
            End If
            ing = Nothing
        Catch ex As Exception
            _log.Error("cmdAggiungiIngrediente_Click: " & ex.GetExtendedDescription(), ex)
            MessageBox.Show(ex.GetReadableMessage())
        End Try
    End Sub

#End Region

End Class
