' Adds "variation" rows (additions or removals on a dish) to the open order in the local SQL
' Server CE table PIZ_TabComande, and shows, hides and resizes the form's full-screen panels.
' AggiungiVariazione reads the parent line with getParametriPietanzaMaster, works out the
' variation's description, price and VAT, and may zero the price through the daily-menu lookup
' helpers. It then inserts the new row, flags the parent row and refreshes the grid. The stock and
' daily-menu checks query the same table and return True or False, warning the user when an
' insertion is refused or risky.
Imports EasyPDA_BO
Imports EasyPDA_Environment
Imports EasyPDA_Utils
Imports EasyPDA_SQL
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_BO.Due.EasyPDA.BO
Imports EasyPDA_Form.Due.EasyPDA.Form
Imports EasyPDA_License
Imports System.Data.SqlServerCe
Imports log4net
Imports OpenNETCF.ComponentModel
Imports System.Drawing
Imports Due.Data
Imports System.Linq
Imports Due
Imports EasyPDA_Settings
Imports EasyPDA_Security
Imports EasyPDA_Utils.Due.EasyPDA.Utils
Imports Due.Utils


Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Attaches one variation to the order line held in _currentItemSelectedForVariazione. The
    ''' variation is variazioneToAdd when given; otherwise it is the cell selected in grdVariazioni,
    ''' taken from the group picked in comboVariazioni. Any exception is logged and swallowed, so a
    ''' failure before the INSERT leaves the order unchanged.
    ''' </summary>
    Private Sub AggiungiVariazione(ByVal TipoVariaz As Variazione.kTipoVariazione, Optional variazioneToAdd As Variazione = Nothing)
        Try
            Dim iva As Double
            Dim idcategoria As Integer
            Dim IdTurno As Integer
            Dim indici As Due_HashListItemVettore
            Dim indiceVariazione As Integer
            Dim idVariazione As Integer
            Dim idpietanza As Integer
            Dim rigamaster As Integer
            Dim formatoPietanzaMaster As Due_FormatoPietanza
            Dim riga As Integer
            Dim NumeroVarComanda As Integer
            Dim Descrizione As String
            Dim DescrizioneLingua(3) As String
            Dim prezzo_ As Double
            Dim Imponibile As Double
            Dim Aiva As Double
            Dim prezzoPietanzaMaster As Double

            Dim idcomandaLocale As Integer

            Dim strQuery As String


            Dim ordine As Integer

            Dim i As Integer
            Dim j As Integer

            Dim strcolonne As String
            Dim strvalori As String

            Dim idMenuDelGiorno As Integer
            Dim indiceMenuDelGiorno As Integer
            Dim applicaPrezzoVariazione As Boolean

            Dim pietanza As Pietanza


            ' The selected parent row is saved here and written back at the end, after
            ' FillDatagrid has rebuilt the grid.
            rigamaster = _currentItemSelectedForVariazione

            ' ordine is read before any insert, so it reflects the variations already attached to
            ' this parent row.
            ordine = Due_OrderManDAL.RecuperaNumeroVariazione(_idcomanda, _idtavolo, _idsala, _currentItemSelectedForVariazione)

            riga = Due_OrderManDAL.riga(_idtavolo, _idsala, _idcomanda)
            ' The ByRef quantity output of getParametriPietanzaMaster lands in
            ' prezzoPietanzaMaster, so that variable holds the parent row's qta (1 when null) and
            ' is written to the Qta column below.
            getParametriPietanzaMaster(rigamaster, prezzoPietanzaMaster, formatoPietanzaMaster, idcategoria, IdTurno)

            ' Three sources produce the same outputs (description, four language descriptions, id,
            ' price, VAT): the ingredient-filtered list of the selected group, the group's full
            ' list, or the variation passed in.
            If variazioneToAdd Is Nothing Then
                For i = 1 To _hashIndiciVariazioni.Count
                    indici = _hashIndiciVariazioni(i)
                    ' _hashIndiciVariazioni maps a flat cell number, row * column count + column,
                    ' to an index in the variation array. In a 3-column grid, cell (2,1) is 7. If
                    ' no entry matches, indiceVariazione stays 0 and the first variation is used.
                    If indici.indexList = grdVariazioni.SelectedCell.RowIndex * grdVariazioni.Columns.Count + grdVariazioni.SelectedCell.ColumnIndex Then
                        indiceVariazione = indici.indexVettore
                    End If
                Next


                'Recupera info variazioni---------------------------
                If _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).getFiltroIngredientiPietanza() Then
                    ' When the group filters by ingredients, the array is rebuilt from the parent
                    ' dish, so the index refers to that filtered array. A missing dish raises an
                    ' error that the outer Catch logs.
                    idpietanza = Me.getIdPietanza_Riga(_currentItemSelectedForVariazione)
                    pietanza = Due_DataContext.Categorie.FindPietanzaById(idpietanza)
                    If pietanza Is Nothing Then
                        Throw New InvalidOperationException("Pietanza variazione non trovata per ID = " & idpietanza)
                    End If

                    Dim variazioneById() As Variazione = _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).getFiltroVariazioni_IngredientiPietanza(pietanza)
                    Dim descriz As String = ""
                    If TipoVariaz = Variazione.kTipoVariazione.Ass_Variazione_Aggiunta Then
                        descriz = variazioneById(indiceVariazione).GetDescrizioneAggiunta
                        ' Each language text is the add-prefix followed by the variation's base
                        ' text. Only Aggiunta and Diminuzione set these, so any other type leaves
                        ' the prefix empty and the array elements unset.
                        For i = 0 To 3
                            DescrizioneLingua(i) = variazioneById(indiceVariazione).descrizioneLingua_Aggiunta(i) & variazioneById(indiceVariazione).descrizioneLingua(i)
                        Next


                    ElseIf TipoVariaz = Variazione.kTipoVariazione.Ass_Variazione_Diminuzione Then
                        descriz = variazioneById(indiceVariazione).GetDescrizioneDiminuzione
                        For i = 0 To 3
                            DescrizioneLingua(i) = variazioneById(indiceVariazione).descrizioneLingua_Diminuzione(i) & variazioneById(indiceVariazione).descrizioneLingua(i)
                        Next
                    End If

                    Descrizione = descriz & variazioneById(indiceVariazione).getDescrizione()
                    idVariazione = variazioneById(indiceVariazione).getId()

                    _log.Debug("FormatoRigamaster" & Convert.ToString(formatoPietanzaMaster))
                    ' A parent line without a format uses the variation's own price for the
                    ' table's price list; a formatted line asks getPrezzoVariazione using the
                    ' parent's category and format.
                    If (formatoPietanzaMaster = Due_FormatoPietanza.noFormat) Then
                        prezzo_ = variazioneById(indiceVariazione).getPrezzo(_idListinoTavolo, TipoVariaz)
                    Else
                        prezzo_ = getPrezzoVariazione(idcategoria, idVariazione, TipoVariaz, formatoPietanzaMaster, _idListinoTavolo)

                    End If
                    _log.Debug("Prezzo variazione" & Convert.ToString(prezzo_))
                    iva = variazioneById(indiceVariazione).getIva()
                Else
                    ' Same steps as the filtered branch above, but the index points into the
                    ' group's unfiltered variazioni array.
                    Dim descriz As String = ""
                    If TipoVariaz = Variazione.kTipoVariazione.Ass_Variazione_Aggiunta Then
                        descriz = _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).GetDescrizioneAggiunta
                        For i = 0 To 3
                            DescrizioneLingua(i) = _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).descrizioneLingua_Aggiunta(i) & _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).descrizioneLingua(i)
                        Next


                    ElseIf TipoVariaz = Variazione.kTipoVariazione.Ass_Variazione_Diminuzione Then
                        descriz = _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).GetDescrizioneDiminuzione
                        For i = 0 To 3
                            DescrizioneLingua(i) = _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).descrizioneLingua_Diminuzione(i) & _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).descrizioneLingua(i)
                        Next
                    End If

                    Descrizione = descriz & _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).getDescrizione()
                    idVariazione = _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).getId()
                    If (formatoPietanzaMaster = Due_FormatoPietanza.noFormat) Then
                        prezzo_ = _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).getPrezzo(_idListinoTavolo, TipoVariaz)
                    Else
                        prezzo_ = getPrezzoVariazione(idcategoria, idVariazione, TipoVariaz, formatoPietanzaMaster, _idListinoTavolo)
                    End If
                    _log.Debug("Prezzo variazione - 2: " & Convert.ToString(prezzo_))
                    iva = _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni(indiceVariazione).getIva()
                End If
            Else
                ' The caller supplied the variation directly, so the grid selection and the combo
                ' box are not read.
                Dim descriz As String = ""
                If TipoVariaz = Variazione.kTipoVariazione.Ass_Variazione_Aggiunta Then
                    descriz = variazioneToAdd.GetDescrizioneAggiunta
                    For i = 0 To 3
                        DescrizioneLingua(i) = variazioneToAdd.descrizioneLingua_Aggiunta(i) & variazioneToAdd.descrizioneLingua(i)
                    Next
                ElseIf TipoVariaz = Variazione.kTipoVariazione.Ass_Variazione_Diminuzione Then
                    descriz = variazioneToAdd.GetDescrizioneDiminuzione
                    For i = 0 To 3
                        DescrizioneLingua(i) = variazioneToAdd.descrizioneLingua_Diminuzione(i) & variazioneToAdd.descrizioneLingua(i)
                    Next
                End If

                Descrizione = descriz & variazioneToAdd.getDescrizione()
                idVariazione = variazioneToAdd.getId()
                If (formatoPietanzaMaster = Due_FormatoPietanza.noFormat) Then
                    prezzo_ = variazioneToAdd.getPrezzo(_idListinoTavolo, TipoVariaz)
                Else
                    prezzo_ = getPrezzoVariazione(idcategoria, idVariazione, TipoVariaz, formatoPietanzaMaster, _idListinoTavolo)
                End If
                _log.Debug("Prezzo variazione - 3: " & Convert.ToString(prezzo_))
                iva = variazioneToAdd.getIva()
            End If

            ' If the parent row belongs to a daily menu, that menu's setting for this variation
            ' type decides whether the variation is charged. A GetIndiceMenuDelGiorno result of -1
            ' means no menu, and the price is kept.
            idMenuDelGiorno = GetIdMenuDelGiorno_Riga(_currentItemSelectedForVariazione)
            indiceMenuDelGiorno = GetIndiceMenuDelGiorno(idMenuDelGiorno)
            applicaPrezzoVariazione = True
            If (indiceMenuDelGiorno > -1) Then
                If (TipoVariaz = Variazione.kTipoVariazione.Ass_Variazione_Aggiunta) Then
                    applicaPrezzoVariazione = ApplicaPrezzoVariazioneAggiuntaMenuDelGiorno(indiceMenuDelGiorno)
                ElseIf (TipoVariaz = Variazione.kTipoVariazione.Ass_Variazione_Diminuzione) Then
                    applicaPrezzoVariazione = ApplicaPrezzoVariazioneDiminuzioneMenuDelGiorno(indiceMenuDelGiorno)
                End If
            End If
            If (Not applicaPrezzoVariazione) Then
                prezzo_ = 0
                _log.Debug("---Azzerato prezzo variazione---")
            End If


            ' Worked example: ordine = 5 gives 5 + 5 + 1 = 11; ordine = 1002 gives 1002 + 2 + 1 =
            ' 1005.
            NumeroVarComanda = ordine + ordine Mod 1000 + 1
            ' Aiva is the price with VAT removed and Imponibile is the difference. For price 1.22
            ' and iva 22, Aiva = 1.00 and Imponibile = 0.22. A price zeroed above yields 0 for
            ' both.
            Aiva = prezzo_ / (1 + (iva / 100))
            Imponibile = prezzo_ - Aiva

            ' Ensures the form's pending quantity is never left at 0 after a variation is added.
            If Me._qta = 0 Then
                Me._qta = 1
            End If

            strQuery = ""
            ' idcomandaLocale becomes the id of the new row. The pre-modification description
            ' handling runs on the parent row before anything is inserted.
            idcomandaLocale = EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.NewIdComanda()
            EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GestioneDescrizionePreModifica(_idcomanda, _currentItemSelectedForVariazione, _currentItemSelectedForVariazione)

            strvalori = ""
            strcolonne = ""
            ' Builds matching column and value lists; j runs 1 to 4 for the column names and j - 1
            ' indexes the zero-based array.
            For j = 1 To 4
                strcolonne = strcolonne & "Descrizione_Lingua_" & j & ","
                ' The four language columns Descrizione_Lingua_1 to 4 are filled from
                ' DescrizioneLingua(0) to (3) as Unicode literals.
                strvalori = strvalori & "N'" & Due_DatabaseFormattingUtils.SqlEscape(DescrizioneLingua(j - 1)) & "',"
            Next j
			' Numbers are formatted with the current culture and any decimal comma is replaced by
			' a dot for the SQL literal. The row is flagged as a variation (Variazione=1),
			' idVariazione holds the parent row, idArticolo holds the variation id, and Prezzo and
			' Totale both hold the variation price.
			strQuery = "INSERT INTO PIZ_TabComande(turno," + strcolonne + "idListino,id,Eliminato,idTipoComanda,Variazione,idVariazione,idComanda,idTavolo,idSala,Riga,Ordinamento,idArticolo,Cat,Descrizione,Qta,Prezzo,Totale,Aiva,Iva,Imponibile,idUtente,TipoVariazione,comandaSincronizzataConServer) VALUES (" & IdTurno.ToString & "," & strvalori & Me._idListinoTavolo & "," & idcomandaLocale & ",0,0,1," &
                Me._currentItemSelectedForVariazione & "," & Me._idcomanda & "," & Me._idtavolo & "," & Me._idsala & "," & riga & "," & NumeroVarComanda & "," & idVariazione & "," & Me._currentCategoriaForVariazione & ",'" & Due_DatabaseFormattingUtils.SqlEscape(Descrizione) & "'," &
                Replace(prezzoPietanzaMaster.ToString(), ",", ".") & "," & Replace(prezzo_.ToString(), ",", ".") & "," & Replace(prezzo_.ToString(), ",", ".") & "," & Replace(iva.ToString(), ",", ".") & "," & Replace(Aiva.ToString(), ",", ".") & "," & Replace(Imponibile.ToString(), ",", ".") & "," & CStr(EasyPDA_Environment.EasyPDAGlobal.idUtenteGlobal) & "," & CStr(TipoVariaz) & "," & IIf(EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ComandaCorrenteSincronizzataConServer, "1", "0") & ")"
            Due_OrderManDAL.ExecuteLocalNonQuery(strQuery)

			' Marks the parent row, identified by its Riga value within this order, after its
			' variation has been stored.
			strQuery = "UPDATE PIZ_tabComande set segnalazione=1 where riga=" & _currentItemSelectedForVariazione & " and idComanda=" & _idcomanda
			Due_OrderManDAL.ExecuteLocalNonQuery(strQuery)
            ' Language 0 shows the base description; language n shows DescrizioneLingua(n - 1),
            ' matching the four language columns.
            If EasyPDAGlobal.idLinguaUtente = 0 Then
                txtVisoreBold.Text = Descrizione & " €" & Format(prezzo_, "#,##0.00")
                txtNomeComandaMaster.Text = Descrizione
            Else
                txtVisoreBold.Text = DescrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1) & " €" & Format(prezzo_, "#,##0.00")
                txtNomeComandaMaster.Text = DescrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1)
            End If

            Me.FillDatagrid(Me._isListaComandaVisibile, Me._idtavolo, Me._idsala, False, True, False)

            ' Restores the parent row so further variations attach to the same line, and marks the
            ' order as modified.
            Me._currentItemSelectedForVariazione = rigamaster
            Me._comandaModificata = True

            indici = Nothing

        Catch ex As Exception
            _log.Error("AggiungiVariazione: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the ByRef outputs from the order row with Riga = idRiga on the current order, table
    ''' and room. Null columns fall back to qta 1, shift 1, noFormat and category -1. When no row
    ''' exists, only formato is set and the other outputs keep the caller's values; on an exception,
    ''' all outputs keep them.
    ''' </summary>
    Private Sub getParametriPietanzaMaster(ByVal idRiga As Integer, ByRef qta As Double, ByRef formato As Due_FormatoPietanza, ByRef idCategoriaMaster As Integer, ByRef idTurno As Integer)
        Try
            Dim sdadapter As SqlCeDataAdapter
            Dim ds As DataSet

            ' The adapter and DataSet are disposed by the Using blocks even when Fill throws.
            sdadapter = New SqlCeDataAdapter("Select turno, cat, formato, qta from PIZ_tabComande where idComanda=" & Me._idcomanda & " and idSala=" & Me._idsala & " and idTavolo=" & Me._idtavolo & " and Riga=" & idRiga, EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GlobalLocalDbConnection)
            Using sdadapter
                ds = New DataSet()
                Using ds
                    sdadapter.Fill(ds, "Qta")
                    If ds.Tables("Qta").Rows.Count <> 0 Then
                        If Not IsDBNull(ds.Tables("Qta").Rows(0).Item("qta")) Then
                            qta = CType(ds.Tables("Qta").Rows(0).Item("qta"), Double)
                        Else
                            qta = 1
                        End If
                        If Not IsDBNull(ds.Tables("Qta").Rows(0).Item("turno")) Then
                            idTurno = CType(ds.Tables("Qta").Rows(0).Item("turno"), Integer)
                        Else
                            idTurno = 1
                        End If

                        If Not IsDBNull(ds.Tables("Qta").Rows(0).Item("formato")) Then
                            formato = CType(ds.Tables("Qta").Rows(0).Item("formato"), Due_FormatoPietanza)
                        Else
                            formato = Due_FormatoPietanza.noFormat
                        End If

                        If Not IsDBNull(ds.Tables("Qta").Rows(0).Item("cat")) Then
                            idCategoriaMaster = CType(ds.Tables("Qta").Rows(0).Item("cat"), Integer)
                        Else
                            idCategoriaMaster = -1
                        End If
                    Else
                        formato = Due_FormatoPietanza.noFormat
                    End If
                End Using
            End Using
        Catch ex As Exception
            ' The message label names getQtaPietanzaMaster, so log searches must use that text.
            _log.Error("getQtaPietanzaMaster: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub cmdNascondiArticoli_Click(sender As Object, e As EventArgs)
        ShowFrame(Me.frameArticoli, False)
    End Sub
    ''' <summary>
    ''' With vis True, the frame in _frames whose Name matches pnl is shown and every other frame is
    ''' hidden, so only one is visible. With vis False, only pnl is hidden and the other frames are
    ''' left as they are.
    ''' </summary>
    Private Sub ShowFrame(ByVal pnl As Control, ByVal vis As Boolean)
        If vis Then
            For Each c As Control In _frames
                If c.Name = pnl.Name Then
                    Me.ShowFrame(c)
                Else
                    Me.HideFrame(c)
                End If
            Next
        Else
            Me.HideFrame(pnl)
        End If
    End Sub

    ''' <summary>
    ''' Detaches the panel from docking and anchoring and stretches it over the whole client area.
    ''' Layout is suspended while the bounds change and resumed before the form repaints.
    ''' </summary>
    Private Sub ShowFrame(ByVal pnl As Control)
        pnl.SuspendLayout()
        pnl.Visible = True
        pnl.Dock = DockStyle.None
        pnl.Anchor = AnchorStyles.None
        pnl.Location = New Point(0, 0)
        pnl.Width = Me.ClientSize.Width

        ' Location was just set to (0,0), so Top is 0 and the height equals the full client
        ' height.
        pnl.Height = Me.ClientSize.Height - pnl.Top
        pnl.BringToFront()
        pnl.ResumeLayout()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Sending the panel to the back keeps it from covering the frame brought to front by
    ''' ShowFrame.
    ''' </summary>
    Private Sub HideFrame(ByRef pnl As Control)
        pnl.Visible = False
        pnl.SendToBack()
    End Sub

    ''' <summary>
    ''' Recupera il numero di pietanze non ancora stampate in comanda
    ''' </summary>
    ''' <param name="idcomanda">ID della comanda</param>
    ''' <param name="idPietanza">ID della pietanza</param>
    Private Function GetNumeroPietanzeNonStampate(idcomanda As Integer, idPietanza As Integer) As Double

        Dim query As String
        Dim num As Double

        Try

            'Se non ci sono pietanze in comanda termina subito la lettura
            If (idcomanda = 0) Then
                Return 0.0
            End If

            'Recupera il numero di pietanze non ancora stampate
            query = _
                "Select sum(qta- (case when(modificato=0) then 0 else QtaPremodifica end)) as TotQta " & _
                "from PIZ_TabComande " & _
                "where idcomanda=" & idcomanda & " and stampa=0 and idarticolo=" & idPietanza

            ' Sums the quantities of unprinted rows for this dish. A modified row counts only its
            ' change since modification: qta 3 with QtaPremodifica 2 adds 1, and an unmodified row
            ' with qta 2 adds 2. The 0.0 argument is the default handed to ExecuteScalar.
            num = Due_DbCeUtils.ExecuteScalar(Of Double)(query, Due_OrderManDAL.GlobalLocalDbConnection, 0.0)

        Catch ex As Exception
            _log.Error("GetNumeroPietanzeNonStampate: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            num = 0.0
        End Try

        ' Returns 0 both for an empty order (idcomanda 0) and after a logged query error.
        GetNumeroPietanzeNonStampate = num

    End Function

    ''' <summary>
    ''' Checks stock before qtaInserita units of a dish are added. Each warning uses MsgBox style 4
    ''' (Yes/No): Yes leaves the function returning True, and No returns False. Exceptions return
    ''' True, so a failed check never blocks the insertion.
    ''' </summary>
    Private Function TestStatoPietanzaGiacenzaLight(ByVal idcomanda As Integer, Pietanza As Pietanza, qtaInserita As Double) As Boolean
        Try
            Dim qtaComanda As Double
            Dim giacenzaAttualeLight As Double = Pietanza.GetGiacenzaLight


            ' The default result is True, which is what Exit Function returns after a Yes answer.
            TestStatoPietanzaGiacenzaLight = True

            ' Stock already at or below zero triggers the sold-out prompt before the order is
            ' queried.
            If (giacenzaAttualeLight <= 0) Then
                If (MsgBox("Attenzione, Pietanza esaurita!, Desideri proseguire?", 4) = vbYes) Then Exit Function
                Return False
            End If

            'Recupera il numero di pietanze non ancora salvate
            qtaComanda = GetNumeroPietanzeNonStampate(idcomanda, Pietanza.getIdPietanza())

            ' Unprinted quantities already in the order are subtracted from stock. With stock 5, 3
            ' units pending and 3 requested, 5 - 3 = 2 < 3, so the sold-out prompt appears.
            If (giacenzaAttualeLight - qtaComanda <= 0 Or giacenzaAttualeLight - qtaComanda < qtaInserita) Then
                If (MsgBox("Attenzione, Pietanza esaurita!, Desideri proseguire?", 4) = vbYes) Then Exit Function
                Return False
            End If

            ' The low-stock prompt appears only when a positive threshold is set. With threshold
            ' 4, stock 5 and 3 pending, the remainder 2 < 4 shows "in esaurimento(2)".
            If (Pietanza.GetGiacenzaSogliaSegnalazione > 0 And giacenzaAttualeLight - qtaComanda < Pietanza.GetGiacenzaSogliaSegnalazione) Then
                If (MsgBox("Attenzione, Pietanza in esaurimento(" & giacenzaAttualeLight - qtaComanda & ")!, Desideri proseguire?", 4) = vbYes) Then Exit Function
                Return False
            End If
        Catch ex As Exception
            _log.Error("TestStatoPietanzaGiacenzaLight: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Linear search of ListaIdMenuGiorno. The index is incremented after the comparison, so the
    ''' result is 1-based: for ids [10, 20], id 20 returns 2. A missing id or an empty list returns
    ''' -1.
    ''' </summary>
    Private Function GetIndiceMenuDelGiorno(idMenuDelGiorno As Integer) As Integer
        Dim indice As Integer
        Dim trovato As Boolean = False
        indice = 0
        Do While (Not trovato And indice < Due_DataContext.MenuDelGiorno.ListaIdMenuGiorno.Count)
            trovato = Due_DataContext.MenuDelGiorno.ListaIdMenuGiorno(indice) = idMenuDelGiorno
            indice = indice + 1
        Loop
        If (trovato) Then
            Return indice
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Inverse of GetIndiceMenuDelGiorno for the 1-based indices 1 and 2 only; any other index
    ''' returns -1 without reading the list.
    ''' </summary>
    Private Function GetIdMenuDelGiorno(indiceMenuDelGiorno As Integer) As Integer
        If ((indiceMenuDelGiorno < 1) Or (indiceMenuDelGiorno > 2)) Then
            Return -1
        End If
        Return Due_DataContext.MenuDelGiorno.ListaIdMenuGiorno(indiceMenuDelGiorno - 1)
    End Function

    ''' <summary>
    ''' Decides whether quantita of a dish may be added to, or with a negative value removed from,
    ''' daily menu indiceMenuDelGiorno of an order. It returns True early when no check applies.
    ''' Otherwise the per-group limits of PIZ_tabRegoleMenu, scaled by the number of menu headers
    ''' already in the order, are compared with the group's total after the change.
    ''' </summary>
    Private Function PuoAggiungerePietanzaConMenuDelGiorno(ByVal idComanda As Integer, ByVal idPietanza As Integer, ByVal quantita As Double, _
                                            ByVal indiceMenuDelGiorno As Integer, ByVal avvisaUtente As Boolean) As Boolean

        Dim puoAggiungereMenuDelGiorno As Boolean
        Dim numeri As Integer
        Dim idGruppoCategoria As Integer
        Dim idMenuDelGiorno As Integer
        Dim numeroMenuDelGiornoTotali As Integer
        Dim isIntestazione As Boolean
        Dim queryNumeroMenuDelGiorno As String
        Dim queryControllo As String

        ' Indices outside 1 to 2 mean the dish is not in a daily menu, so nothing is checked.
        If ((indiceMenuDelGiorno < 1) Or (indiceMenuDelGiorno > 2)) Then
            Return True
        End If

        If (Not Due_DataContext.MenuDelGiorno.ApplicaRegoleValidazione(indiceMenuDelGiorno - 1)) Then
            Return True
        End If

        ' A dish marked as the menu header may always be added, and a component may always be
        ' removed. Only adding a component or removing a header is checked.
        isIntestazione = Due_DataContext.Articoli.getPietanzaRappresentaMenuDelGiornoDaIdPietanza(idPietanza)

        If (isIntestazione And quantita > 0) Then
            Return True
        ElseIf (Not isIntestazione And quantita < 0) Then
            Return True
        End If

        idGruppoCategoria = Due_DataContext.Articoli.getIdGruppoCategoriaDaIdPietanza(idPietanza)
        idMenuDelGiorno = Due_DataContext.MenuDelGiorno.ListaIdMenuGiorno(indiceMenuDelGiorno - 1)

        ' Counts the menus ordered: the summed qta of this menu's rows whose dish is a header
        ' (isMenuGiorno = 1). Null quantities are excluded.
        queryNumeroMenuDelGiorno = _
            "SELECT SUM(com.qta)" & Environment.NewLine & _
            "FROM PIZ_tabComande AS com" & Environment.NewLine & _
            "INNER JOIN PIZ_tabPietanze AS p" & Environment.NewLine & _
            "        ON p.idPietanza = com.idArticolo" & Environment.NewLine & _
            "WHERE com.idComanda = " & idComanda & Environment.NewLine & _
            "  AND com.idMenuDelGiorno = " & idMenuDelGiorno & Environment.NewLine & _
            "  AND p.isMenuGiorno IS NOT NULL" & Environment.NewLine & _
            "  AND p.isMenuGiorno = 1" & Environment.NewLine & _
            "  AND com.qta IS NOT NULL"

        numeroMenuDelGiornoTotali = Due_DbCeUtils.ExecuteScalar(Of Integer)( _
            queryNumeroMenuDelGiorno, _
            EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GlobalLocalDbConnection, _
            0 _
        )

        ' Adds the proposed quantity as an extra row to this group's existing rows in the menu and
        ' totals them per group. The first UNION part always supplies one row, so exactly one
        ' aggregate exists and COUNT is 0 or 1. The group fails when it has no rule, or when its
        ' total exceeds rule quantity * menus: with rule 1, 2 menus and 2 items, adding 1 gives 3
        ' > 2.
        queryControllo = _
            "SELECT COUNT(1)" & Environment.NewLine & _
            "FROM (" & Environment.NewLine & _
            "   SELECT datiComanda.idGruppoCategoria" & Environment.NewLine & _
            "         ,SUM(datiComanda.quantita) AS quantita" & Environment.NewLine & _
            "   FROM (" & Environment.NewLine & _
            "       SELECT " & idGruppoCategoria & " AS idGruppoCategoria" & Environment.NewLine & _
            "             ," & Replace(quantita.ToString(), ",", ".") & " AS quantita" & Environment.NewLine & _
            "" & Environment.NewLine & _
            "       UNION ALL" & Environment.NewLine & _
            "       SELECT cat.idGruppoCategoria" & Environment.NewLine & _
            "             ,com.qta AS quantita" & Environment.NewLine & _
            "       FROM PIZ_tabComande AS com" & Environment.NewLine & _
            "       INNER JOIN PIZ_tabPietanze AS p" & Environment.NewLine & _
            "               ON p.idPietanza = com.idArticolo" & Environment.NewLine & _
            "       INNER JOIN PIZ_tabCategorie AS cat" & Environment.NewLine & _
            "               ON cat.idCategoria = p.idCategoria" & Environment.NewLine & _
            "       WHERE com.idComanda = " & idComanda & Environment.NewLine & _
            "         AND com.idMenuDelGiorno = " & idMenuDelGiorno & Environment.NewLine & _
            "         AND cat.idGruppoCategoria = " & idGruppoCategoria & Environment.NewLine & _
            "   ) AS datiComanda" & Environment.NewLine & _
            "   GROUP BY datiComanda.idGruppoCategoria" & Environment.NewLine & _
            ") AS datiComandaAggregati" & Environment.NewLine & _
            "LEFT JOIN PIZ_tabRegoleMenu AS regole" & Environment.NewLine & _
            "       ON regole.idTestataMenu = " & idMenuDelGiorno & Environment.NewLine & _
            "      AND regole.idGruppoCategoria = datiComandaAggregati.idGruppoCategoria" & Environment.NewLine & _
            "WHERE regole.quantita IS NULL" & Environment.NewLine & _
            "   OR (" & Environment.NewLine & _
            "           regole.quantita IS NOT NULL" & Environment.NewLine & _
            "           AND" & Environment.NewLine & _
            "           datiComandaAggregati.quantita > regole.quantita * " & numeroMenuDelGiornoTotali & Environment.NewLine & _
            "      )"


        numeri = Due_DbCeUtils.ExecuteScalar(Of Integer)( _
            queryControllo, _
            EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GlobalLocalDbConnection, _
            0 _
        )

        ' A count of 0 means the group is within its limit, so the change is allowed.
        puoAggiungereMenuDelGiorno = (numeri = 0)

        ' Removing a header is refused while components still fill the allowance. Any other
        ' refusal means there are too few menus for the dish. No message is shown when
        ' avvisaUtente is False.
        If (Not puoAggiungereMenuDelGiorno And avvisaUtente) Then
            If (isIntestazione And quantita < 0) Then
                MessageBox.Show("Prima di rimuovere menu del giorno devi rimuovere le pietanze che lo compongono", "Menu del giorno", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Else
                MessageBox.Show("Non ci sono abbastanza menu del giorno per aggiungere questa pietanza", "Menu del giorno", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            End If
        End If

        Return puoAggiungereMenuDelGiorno

    End Function

End Class
