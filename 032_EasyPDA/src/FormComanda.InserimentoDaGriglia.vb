' Inserts the dish selected in the dish grid as a new row of the table's order ticket in the local
' SQL CE database. The four menu-of-the-day helpers accept only an active menu index of 1 or 2,
' and outside that range they return False or 0. The insert method finds the selected dish and
' takes its list price, which is replaced by the menu price when the active menu defines its own
' prices. It runs stock and menu checks, then obtains the ticket id, row number and new row id and
' writes one INSERT, all in one transaction. After committing, it refreshes the grid, shows the
' inserted line on the display and resets the quantity.
Imports System.Data.SqlServerCe

Imports EasyPDA_Environment.EasyPDAGlobal
Imports EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL
Imports EasyPDA_BO
Imports EasyPDA_BO.Due_DataContext
Imports EasyPDA_SQL.Due.EasyPDA.Data.DuePizDAL
Imports Due.Data
Imports Due.Utils
Imports EasyPDA_SQL.Due.EasyPDA
Imports EasyPDA_SQL.Due.EasyPDA.Data

Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Converts the 1-based menu index to the 0-based index that MenuDelGiorno expects, so index 2
    ''' queries UsaPrezziDefinitiNelMenu(1).
    ''' </summary>
    Private Function UsaPrezzoMenuDelGiorno(indiceMenuDelGiorno As Integer) As Boolean
        If (indiceMenuDelGiorno < 1 Or indiceMenuDelGiorno > 2) Then Return False

        Return Due_DataContext.MenuDelGiorno.UsaPrezziDefinitiNelMenu(indiceMenuDelGiorno - 1)
    End Function

    ''' <summary>
    ''' Unlike the sibling helpers, this one passes the index to GetPrezzo unchanged, as 1 or 2. It
    ''' casts MenuDelGiorno to Due_MenuDelGiorno to reach GetPrezzo.
    ''' </summary>
    Private Function PrezzoMenuDelGiorno(indiceMenuDelGiorno As Integer, idPietanza As Integer) As Double
        If (indiceMenuDelGiorno < 1 Or indiceMenuDelGiorno > 2) Then Return 0

        Return CType(Due_DataContext.MenuDelGiorno, EasyPDA_SQL.Due.EasyPDA.BO.Due_MenuDelGiorno).GetPrezzo(indiceMenuDelGiorno, idPietanza)
    End Function

    ''' <summary>
    ''' Uses the same 1-or-2 guard and 0-based conversion, here to ask whether the menu applies a
    ''' price to additions.
    ''' </summary>
    Private Function ApplicaPrezzoVariazioneAggiuntaMenuDelGiorno(indiceMenuDelGiorno As Integer) As Boolean
        If (indiceMenuDelGiorno < 1 Or indiceMenuDelGiorno > 2) Then Return False

        Return Due_DataContext.MenuDelGiorno.ApplicaPrezzoAVariazione_Aggiunta(indiceMenuDelGiorno - 1)
    End Function

    ''' <summary>
    ''' Uses the same guard and conversion as the helper for additions, but for reductions.
    ''' </summary>
    Private Function ApplicaPrezzoVariazioneDiminuzioneMenuDelGiorno(indiceMenuDelGiorno As Integer) As Boolean
        If (indiceMenuDelGiorno < 1 Or indiceMenuDelGiorno > 2) Then Return False

        Return Due_DataContext.MenuDelGiorno.ApplicaPrezzoAVariazione_Diminuzione(indiceMenuDelGiorno - 1)
    End Function


    ''' <summary>
    ''' Reads the open ticket of the current table and room. The 0 passed as fallback is what the
    ''' later _idcomanda = 0 check treats as "no ticket yet", which triggers creation of a new
    ''' ticket id inside the transaction.
    ''' </summary>
    Private Sub inserisciArticoloFromGridPietanze()


        '*****************************************************
        'Apertura e assegnazione _idcomanda
        'aggiunta la sala nella join
        _idcomanda = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select idComanda from PIZ_TabComande where idtavolo=" & _idtavolo & " and idsala=" & _idsala, _
                                                                    Due_OrderManDAL.GlobalLocalDbConnection, 0)
        '******************************************************

        Dim idPietanza As Integer
        Dim prezzoPietanza As Double
        Dim ivaPietanza As Double
        Dim imponibilePietanza As Double

        Dim descrizionePietanza As String

        Dim currentPietanza As Pietanza = Nothing

        Dim vettDescrizioniLingua(3) As String

        Dim isRigaBloccata As Boolean

        ' Turns the selected cell into a linear index of column + row * column count and looks it
        ' up in _hashIndici. For example, with 4 columns, row 2 and column 1 give 9, and the entry
        ' whose indexList is 9 supplies the slot in _vettArticoli.
        For i As Integer = 1 To _hashIndici.Count

            Dim item As EasyPDA_Utils.Due_HashListItemVettore = _hashIndici(i)

            If item.indexList = grdPietanze.SelectedCell.ColumnIndex + grdPietanze.SelectedCell.RowIndex * grdPietanze.Columns.Count Then
                Dim indiceVettore As Integer = item.indexVettore
                currentPietanza = _vettArticoli(indiceVettore)
                Exit For
            End If

        Next

        ' An empty cell, or any cell without a mapping, stops here before any database work is
        ' done.
        If currentPietanza Is Nothing Then
            Throw New InvalidOperationException("Impossibile trovare l'articolo selezionato")
        End If

        idPietanza = currentPietanza.getIdPietanza
        descrizionePietanza = currentPietanza.getDescrizione

        ' Copies the four language descriptions, which are later written to Descrizione_Lingua_1
        ' to Descrizione_Lingua_4 and used for the display text when the user's language is not 0.
        For k As Integer = 0 To 3
            vettDescrizioniLingua(k) = currentPietanza.descrizioneLingua(k)
        Next

        prezzoPietanza = currentPietanza.getPrezzo(_idListinoTavolo)
        If UsaPrezzoMenuDelGiorno(_indexMenuGiornoAttivo) Then
            prezzoPietanza = PrezzoMenuDelGiorno(_indexMenuGiornoAttivo, currentPietanza.getIdPietanza)
        End If

        ivaPietanza = currentPietanza.getIva
        isRigaBloccata = currentPietanza.rigaBloccata

        _currentCategoriaForVariazione = currentPietanza.getCategoria()

        Dim isNonFiscale As Boolean = currentPietanza.NonFiscale
        Dim isNonStampare As Boolean = currentPietanza.NonStampare

        imponibilePietanza = currentPietanza.getImponibile(_idListinoTavolo)

        Dim idTurnoAttivoPerCategoria As Integer = Due_OrderManDAL.GetTurnoCategoria(_currentCategoriaForVariazione)

        ' A numeric display value sets the quantity, so "3" gives 3. Otherwise a quantity already
        ' set is kept, and a quantity of 0 becomes 1.
        If (IsNumeric(txtVisoreBold.Text)) Then
            _qta = CDbl(txtVisoreBold.Text)
        Else
            If (_qta = 0) Then
                _qta = 1
            End If
        End If

        ' The stock check runs before the transaction opens. On failure it only resets the stored
        ' list index and leaves without inserting anything.
        If currentPietanza.GetUseGiacenzaLight() Then
            If Not TestStatoPietanzaGiacenzaLight(_idcomanda, currentPietanza, _qta) Then
                _listArticoliIndexStored = 0
                Exit Sub
            End If
        End If
        ' Ticket id, row number, row id and the INSERT all share this transaction, so a failure in
        ' any of them rolls the others back.
        Dim tx = Due_OrderManDAL.GlobalLocalDbConnection.BeginTransaction

        Try

            If (_idcomanda = 0) Then
                _idcomanda = Due_OrderManDAL.GetIdComanda_Transaction(tx)
            End If


            ' Leaving here goes through Finally, which disposes the transaction without committing
            ' it. This path also skips the grid refresh and the quantity reset.
            If Not PuoAggiungerePietanzaConMenuDelGiorno(_idcomanda, idPietanza, _qta, _indexMenuGiornoAttivo, True) Then
                Exit Sub
            End If

            _idriga = Due_OrderManDAL.riga_transaction(_idtavolo, _idsala, _idcomanda, tx)

            ' Sort order is the row number times 1000, so row 5 sorts at 5000 and row 6 at 6000,
            ' with 999 unused positions between them.
            Dim rigaOrdinamento As Integer = _idriga * 1000

            Dim query As String = ""
            Dim queryVals As String = ""
            ' This value fills the row's own id column, which is separate from idComanda, the
            ' ticket shared by all rows of the table.
            Dim newIdComanda As Integer = Due_OrderManDAL.NewIdComanda_Transaction(tx)

            ' *************************************************************************
            ' A QUESTO PUNTO BISOGNA NORMALIZZARE I VALORI PER IL DATABASE
            ' *************************************************************************

            query = ""

            ' Builds the column list and the N'-prefixed escaped Unicode values together, for
            ' example "Descrizione_Lingua_1,...,Descrizione_Lingua_4," plus matching values. The
            ' trailing comma of each is trimmed just below.
            For i As Integer = 1 To 4

                query &= "Descrizione_Lingua_" & i & ","

                queryVals &= "N'" & Due_DatabaseFormattingUtils.SqlEscape(vettDescrizioniLingua(i - 1)) & "',"

            Next

            query = query.Substring(0, query.Length - 1)
            queryVals = queryVals.Substring(0, queryVals.Length - 1)


            ' The row is marked not printable if either the dish or the form-level flag says not
            ' to print, and rigaStampabile is written as the inverse, so True becomes 0.
            Dim effectiveStampa As Boolean = isNonStampare

            If _nonStampare Then effectiveStampa = True

            ' Turno receives the turn computed from the active turn and the category's turn, while
            ' turnoPreModifica receives _idTurnoAttivo as it is.
            Dim TurnoCorente As Integer = CalcolaTurno(_idTurnoAttivo, idTurnoAttivoPerCategoria)

            Dim importoIva As Double = 0


            Dim sDel_idMenuDelGiorno As String

            ' A negative menu id is written as SQL NULL instead of a number.
            Dim del_idMenuDelGiorno As Integer = GetIdMenuDelGiorno(_indexMenuGiornoAttivo)

            sDel_idMenuDelGiorno = IIf(del_idMenuDelGiorno >= 0, del_idMenuDelGiorno.ToString(), "NULL")


            ' Values are concatenated into the SQL text. Quantity, price, total, VAT amount and
            ' taxable amount have commas replaced by dots, so a quantity of 2,5 is written as 2.5.
            ' Totale is price times quantity, for example 4.5 * 2 = 9. Iva receives importoIva,
            ' which is 0 here. idArticolo becomes null when the dish id is -1.
            Dim query1 As String = "INSERT INTO PIZ_TabComande" & Environment.NewLine & _
            "         (StampataAlmenoUnaVolta" & Environment.NewLine & _
            "         ,nonFiscale" & Environment.NewLine & _
            "         ," & query & Environment.NewLine & _
            "         ,formato" & Environment.NewLine & _
            "         ,turnoPreModifica" & Environment.NewLine & _
            "         ,ora" & Environment.NewLine & _
            "         ,rigaStampabile" & Environment.NewLine & _
            "         ,menuFisso" & Environment.NewLine & _
            "         ,modificato" & Environment.NewLine & _
            "         ,isOmaggio" & Environment.NewLine & _
            "         ,bloccata" & Environment.NewLine & _
            "         ,segnalazione" & Environment.NewLine & _
            "         ,idListino" & Environment.NewLine & _
            "         ,id" & Environment.NewLine & _
            "         ,Eliminato" & Environment.NewLine & _
            "         ,variazione" & Environment.NewLine & _
            "         ,idVariazione" & Environment.NewLine & _
            "         ,Stampa" & Environment.NewLine & _
            "         ,idTipoComanda" & Environment.NewLine & _
            "         ,idComanda" & Environment.NewLine & _
            "         ,idTavolo" & Environment.NewLine & _
            "         ,idSala" & Environment.NewLine & _
            "         ,Riga" & Environment.NewLine & _
            "         ,Ordinamento" & Environment.NewLine & _
            "         ,idArticolo" & Environment.NewLine & _
            "         ,Cat" & Environment.NewLine & _
            "         ,Descrizione" & Environment.NewLine & _
            "         ,Qta" & Environment.NewLine & _
            "         ,Prezzo" & Environment.NewLine & _
            "         ,Totale" & Environment.NewLine & _
            "         ,Aiva" & Environment.NewLine & _
            "         ,Iva" & Environment.NewLine & _
            "         ,Imponibile" & Environment.NewLine & _
            "         ,idUtente" & Environment.NewLine & _
            "         ,Turno" & Environment.NewLine & _
            "         ,comandaSincronizzataConServer" & Environment.NewLine & _
            "         ,idMenuDelGiorno)" & Environment.NewLine & _
            "  VALUES (0" & Environment.NewLine & _
            "         ," & IIf(isNonFiscale, "1", "0") & Environment.NewLine & _
            "         ," & queryVals & Environment.NewLine & _
            "         ,-1" & Environment.NewLine & _
            "         ," & _idTurnoAttivo & Environment.NewLine & _
            "         ,'" & Due_DatabaseFormattingUtils.FormatDateForSQLCE() & "'" & Environment.NewLine & _
            "         ," & IIf(effectiveStampa, "0", "1") & Environment.NewLine & _
            "         ,0" & Environment.NewLine & _
            "         ,0" & Environment.NewLine & _
            "         ,0" & Environment.NewLine & _
            "         ," & IIf(isRigaBloccata, "1", "0") & Environment.NewLine & _
            "         ,0" & Environment.NewLine & _
            "         ," & _idListinoTavolo & Environment.NewLine & _
            "         ," & newIdComanda & Environment.NewLine & _
            "         ,0" & Environment.NewLine & _
            "         ,0" & Environment.NewLine & _
            "         ,0" & Environment.NewLine & _
            "         ,0" & Environment.NewLine & _
            "         ,0" & Environment.NewLine & _
            "         ," & _idcomanda & Environment.NewLine & _
            "         ," & _idtavolo & Environment.NewLine & _
            "         ," & _idsala & Environment.NewLine & _
            "         ," & _idriga & Environment.NewLine & _
            "         ," & rigaOrdinamento & Environment.NewLine & _
            "         ," & IIf(idPietanza = -1, "null", idPietanza) & Environment.NewLine & _
            "         ," & _currentCategoriaForVariazione & Environment.NewLine & _
            "         ,'" & Due_DatabaseFormattingUtils.SqlEscape(descrizionePietanza) & "'" & Environment.NewLine & _
            "         ," & Replace(_qta.ToString(), ",", ".") & Environment.NewLine & _
            "         ," & Replace(prezzoPietanza, ",", ".") & Environment.NewLine & _
            "         ," & Replace(prezzoPietanza * _qta, ",", ".") & Environment.NewLine & _
            "         ," & ivaPietanza & Environment.NewLine & _
            "         ," & Replace(importoIva, ",", ".") & Environment.NewLine & _
            "         ," & Replace(imponibilePietanza.ToString(), ",", ".") & Environment.NewLine & _
            "         ," & idUtenteGlobal & Environment.NewLine & _
            "         ," & TurnoCorente & Environment.NewLine & _
            "         ," & IIf(ComandaCorrenteSincronizzataConServer, "1", "0") & Environment.NewLine & _
            "         ," & sDel_idMenuDelGiorno & ")"

            ' The INSERT is the only write in the transaction that this method issues directly.
            ' The id and row-number calls above also run against tx.
            Due_DbCeUtils.ExecuteNonQuery(query1, Due_OrderManDAL.GlobalLocalDbConnection, tx)

            tx.Commit()
        Catch ex As Exception
            ' Any failure in the block is logged with an extended description, rolled back and
            ' rethrown to the caller, so the grid refresh and display update below do not run.
            _log.Error("inserisciArticoloFromGridPietanze: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            tx.Rollback()
            Throw ex
        Finally
            ' Runs on success, on error and on the early Exit Sub, so the transaction object never
            ' outlives the call.
            tx.Dispose()
            tx = Nothing
        End Try

        'chiamata a fillDatagrid, per visualizzare la descrizione dell'articolo appena inserito
        FillDatagrid(False, _idtavolo, _idsala, False, True, False)

        ' Resetting the stored list index matches what the stock-failure path does.
        _listArticoliIndexStored = 0

        ' Keeps the main description, not the translated one, regardless of the user's language.
        _ultimaPietanzaInserita = descrizionePietanza

        ' A language of 0 shows the main description. Values 1 to 4 pick language slots 0 to 3,
        ' and the price is formatted with two decimals and thousands grouping.
        If idLinguaUtente = 0 Then
            'descrizione pietanza in italiano
            txtVisoreBold.Text = _qta & "x " & descrizionePietanza & " €" & Format(prezzoPietanza, "#,##0.00")
            txtVisoreIngredienti.Text = _qta & "x " & descrizionePietanza & " €" & Format(prezzoPietanza, "#,##0.00")
        Else

            txtVisoreBold.Text = _qta & "x " & vettDescrizioniLingua(idLinguaUtente - 1) & " €" & Format(prezzoPietanza, "#,##0.00")
            txtVisoreIngredienti.Text = _qta & "x " & vettDescrizioniLingua(idLinguaUtente - 1) & " €" & Format(prezzoPietanza, "#,##0.00")


        End If


        ' Resetting to 0 makes the next insert default to quantity 1 unless the display holds a
        ' number.
        _qta = 0

    End Sub


End Class
