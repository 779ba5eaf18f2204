' Adds order lines to the local SQL CE table PIZ_TabComande for the current table and room, and
' handles the form's menu, modify and delete buttons. Both insert functions follow the same order:
' check the connection, find or create the order id, work out the quantity, insert one row inside
' a transaction, then refresh the grid and write a summary on the display. Shared form fields
' carry state between calls, above all _qta, _idcomanda, _idriga and
' _currentCategoriaForVariazione. GetArticoloByCodice and inserisciArticoloById look up articles
' in the loaded list _vettArticoli.
Imports System.Data.SqlServerCe
Imports EasyPDA_SQL.Due.EasyPDA
Imports Due.IO
Imports Due.Net
Imports Due.Threading
Imports log4net.Config
Imports Microsoft.VisualBasic.MsgBoxResult
Imports Due.CF.Components
Imports System.Drawing
Imports Microsoft.WindowsCE.Forms
Imports System.Xml.Serialization
Imports System.Drawing.Drawing2D
Imports Due.Net.Connection
Imports Due.Utils
Imports Due.Logging
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL
Imports EasyPDA_SQL.Due.EasyPDA.Data.Due_DatabaseFormattingUtils
Imports EasyPDA_Environment
Imports EasyPDA_Settings
Imports EasyPDA_Utils


Imports System.Data
Imports Due.Data
Imports Due.Data.Due_DbCeUtils
Imports Due.String
Imports Due.Utils.Due_ReflectionUtils
Imports System.Threading.Thread

Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form


#Region "Inserimento articoli"

#End Region


#Region "Dati di Comanda in uso"

#End Region

#Region "Gestione OrderMan"
#End Region

#Region "Timers"

#End Region

#Region "Log4NET"
#End Region

    ''' <summary>
    ''' Inserts one unit row for the article whose getIdPietanza equals idArticolo, priced from the
    ''' table's price list. It returns False when there is no connection or the stock check fails.
    ''' It also returns False when any exception, including a missing article, is caught by the
    ''' outer handler.
    ''' </summary>
    <CodeAnalysis.SuppressMessage("Microsoft.Usage", _
        "CA2214:DoNotCallOverridableMethodsInConstructors")> _
    Private Function inserisciArticoloById(ByVal idArticolo As Integer) As Boolean
        Try
            ' The connection is checked before any query, because ExecuteScalar and
            ' BeginTransaction below both use GlobalLocalDbConnection.
            If EnsureLocalDbConnection() = False Then
                ShowNoLocalDbConnectionMessage()
                Return False
            End If

            ' Indices 0 to 3 hold the four language descriptions, which become columns
            ' Descrizione_Lingua_1 to Descrizione_Lingua_4 in the INSERT.
            Dim vetDescrizioneLingua(0 To 3) As String
            Dim i As Integer

            ' The starting value 1 is overwritten by GetTurnoCategoria before CalcolaTurno reads
            ' it.
            Dim [short] As Integer = 1

            ' Finds the order already open for this table and room. A result of 0 is treated
            ' further down as no order yet, and a new id is then generated inside the transaction.
            _idcomanda = ExecuteScalar(Of Integer)( _
            "Select idComanda from PIZ_TabComande where idtavolo=" & _
            _idtavolo & " and idsala=" & _idsala, GlobalLocalDbConnection, 0)
            'trova l'articolo
            Dim pietanza As EasyPDA_BO.Pietanza = Nothing
            ' A linear scan where the first article with a matching id wins.
            For Each p In _vettArticoli
                If p.getIdPietanza = idArticolo Then
                    pietanza = p
                    Exit For
                End If
            Next
            ' This exception is not caught by the inner Try, so it reaches the outer handler.
            ' There it is logged and shown, and the function returns False with nothing written.
            If pietanza Is Nothing Then
                Throw New InvalidOperationException("Impossibile trovare l'articolo preferito con ID PREFERITO = " & idArticolo)
            End If
            ' The article id is reused as idListino, which goes into the idArticolo column. It is
            ' written as null only when it is -1.
            Dim idListino As Integer = pietanza.getIdPietanza
            Dim pietDescr As String = pietanza.getDescrizione

            For i = 0 To 3
                vetDescrizioneLingua(i) = pietanza.descrizioneLingua(i)
            Next
            ' Price and taxable amount are both read for _idListinoTavolo, so the same article can
            ' cost differently on tables with different price lists.
            Dim pietPrezzo As Double = pietanza.getPrezzo(Me._idListinoTavolo)
            Dim pietIva As Double = pietanza.getIva
            Dim isOmaggio As Boolean = pietanza.rigaBloccata
            ' The category is kept in a form field. It fills the Cat column and decides the
            ' category turn below.
            _currentCategoriaForVariazione = pietanza.getCategoria

            Dim pietNonFiscale As Boolean = pietanza.nonFiscale
            Dim pietNonStampare As Boolean = pietanza.nonStampare

            Dim pietImponibile As Double = pietanza.getImponibile(Me._idListinoTavolo)
            Dim pietImportoIva As Double

            ' The category's turn is later combined with the active turn by CalcolaTurno.
            [short] = Due_OrderManDAL.GetTurnoCategoria(_currentCategoriaForVariazione)

            ' A numeric display overrides the quantity, while any other text keeps the earlier
            ' _qta or uses 1 when it is 0. For example, a display of "3" gives 3. A description
            ' text with _qta at 0 gives 1.
            If IsNumeric(txtVisoreBold.Text) = True Then
                _qta = CDbl(txtVisoreBold.Text)
            Else
                If _qta = 0 Then
                    _qta = 1
                End If
            End If

            ' The stock check runs only for articles that use the light stock mode, and it runs
            ' before any transaction is opened. On failure the list index is reset and nothing is
            ' written.
            If pietanza.GetUseGiacenzaLight = True Then
                If TestStatoPietanzaGiacenzaLight(_idcomanda, pietanza, _qta) = False Then
                    _listArticoliIndexStored = 0
                    Return False
                End If
            End If

            ' Order id generation, row numbering, the new row id and the INSERT all share this
            ' transaction, so a failure leaves none of them behind.
            Dim transaction As SqlCeTransaction = GlobalLocalDbConnection.BeginTransaction()
            Try
                ' A new order id is taken only when the lookup above found none for this table and
                ' room.
                If _idcomanda = 0 Then
                    _idcomanda = Due_OrderManDAL.GetIdComanda_Transaction(transaction)

                End If

                ' riga_transaction gives the row number for this order within the same
                ' transaction.
                _idriga = riga_transaction(_idtavolo, _idsala, _idcomanda, transaction)

                ' Ordinamento is the row number times 1000, so row 4 sorts as 4000.
                Dim _idriga2 As Integer = _idriga * 1000



                Dim str As String = ""
                Dim _str As String = ""

                ' This value fills the id column of the new row.
                Dim newidComanda As Integer = NewIdComanda_Transaction(transaction)

                str = ""

                ' Builds the column list and the matching N'...' values together, with array index
                ' i - 1. For i = 1 the column is Descrizione_Lingua_1 and the value is
                ' vetDescrizioneLingua(0), escaped by SqlEscape.
                For i = 1 To 4
                    str = str & "Descrizione_Lingua_" & i & ","
                    _str = _str & "N'" & SqlEscape(vetDescrizioneLingua(i - 1)) & "',"

                Next

                ' The row is blocked when the article is marked not to print or when the form flag
                ' _nonStampare is set. rigaStampabile is then written as 0, and as 1 otherwise.
                Dim isBloccata As Boolean = pietNonStampare

                If Me._nonStampare = True Then
                    isBloccata = True
                End If

                Dim turnoPerQuestaComanda As Integer

                ' CalcolaTurno derives the row's Turno from the active turn and the category turn.
                ' The active turn itself goes into turnoPreModifica.
                turnoPerQuestaComanda = CalcolaTurno(Me._idTurnoAttivo, [short])


                ' Values are matched to columns by position, so any column added or moved in the
                ' list must be moved the same way in the VALUES part. Decimals have commas
                ' replaced by dots so a comma-decimal locale still gives a valid SQL literal: 2,5
                ' becomes 2.5. Prezzo gets pietPrezzo and Totale pietPrezzo times _qta. idArticolo
                ' is written as null when idListino is -1.
                Dim _sql As String = "INSERT INTO PIZ_TabComande(nonFiscale," & _
                str & _
                "formato,turnoPreModifica, ora,rigaStampabile,menuFisso,modificato,isOmaggio,bloccata,segnalazione,idListino,id," & _
                "Eliminato,variazione,idVariazione,Stampa,idTipoComanda,idComanda,idTavolo,idSala,Riga,Ordinamento,idArticolo,Cat," & _
                "Descrizione,Qta,Prezzo,Totale,Aiva,Iva,Imponibile,idUtente, Turno,comandaSincronizzataConServer) VALUES (" & _
                IIf(pietNonFiscale, "1", "0") & ","c & _str & _
                 " -1," & Me._idTurnoAttivo & ",'" & FormatDateForSQLCE() & "'," & _
                IIf(isBloccata, "0", "1") & ",0,0,0," & _
                IIf(isOmaggio, "1", "0") & ",0," & _idListinoTavolo & "," & _
                newidComanda & ",0,0,0,0,0," & _idcomanda & "," & _idtavolo & "," & _idsala & "," & _
              _idriga & "," & _
               _idriga2 & "," & _
                IIf(idListino = -1, "null", idListino) & _
                "," & _currentCategoriaForVariazione & _
                ",'" & SqlEscape(pietDescr) & "'," & _
                Replace(_qta.ToString(), ",", ".") & "," & _
                Replace(pietPrezzo, ",", ".") & "," & _
                Replace(pietPrezzo * _qta, ",", ".") & "," & _
                pietIva & "," & _
                Replace(pietImportoIva, ",", ".") & "," & _
                Replace(pietImponibile.ToString(), ",", ".") & "," & _
                EasyPDAGlobal.idUtenteGlobal & "," & turnoPerQuestaComanda & "," & IIf(Due_OrderManDAL.ComandaCorrenteSincronizzataConServer, "1", "0") & ")"

                'INSERT eseguito
                ExecuteNonQuery(_sql, GlobalLocalDbConnection, transaction)

                'Esecuzione comandi sul DB
                transaction.Commit()

            Catch ex As Exception

                ' The inner handler logs the error, rolls back and rethrows. The outer handler
                ' then shows the message and returns False, so the grid and display are not
                ' updated.
                _log.Error("inserisciArticoloById: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                transaction.Rollback()
                Throw ex
            Finally
                ' Finally disposes the transaction whether it was committed or rolled back.
                transaction.Dispose()
                transaction = Nothing
            End Try

            Dim _vettTotali As Due_HashListItemVettore

            _vettTotali = Nothing

            ' The grid is reloaded from the database so the new row appears.
            FillDatagrid(False, _idtavolo, _idsala, False, True, False)

            ' The stored list index is reset after each successful insert, as it also is on a
            ' failed stock check.
            _listArticoliIndexStored = 0
            _ultimaPietanzaInserita = pietDescr

            ' Language 0 shows the base description, and languages 1 to 4 show
            ' vetDescrizioneLingua(idLinguaUtente - 1). The price uses "#,##0.00", so 6.5 is shown
            ' with two decimals, with separators taken from the current culture.
            If EasyPDAGlobal.idLinguaUtente = 0 Then

                txtVisoreBold.Text = _qta & "x " & pietDescr & " €" & Microsoft.VisualBasic.Strings.Format(pietPrezzo, "#,##0.00")
                txtVisoreIngredienti.Text = _qta & "x " & pietDescr & " €" & Microsoft.VisualBasic.Strings.Format(pietPrezzo, "#,##0.00")

            Else
                txtVisoreBold.Text = _qta & "x " & vetDescrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1) & " €" & Microsoft.VisualBasic.Strings.Format(pietPrezzo, "#,##0.00")
                txtVisoreIngredienti.Text = _qta & "x " & vetDescrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1) & " €" & Microsoft.VisualBasic.Strings.Format(pietPrezzo, "#,##0.00")
            End If

            ' _qta goes back to 0, so the next insert without a numeric display falls back to
            ' quantity 1.
            _qta = 0
        Catch ex As Exception
            ' Any failure before or after the transaction is logged and shown here, and the
            ' function returns False.
            _log.Error("inserisciArticoloById: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
            Return False
        End Try
        ' False comes from the connection and stock checks and from exceptions, which are logged
        ' and shown in the handlers above.
        Return True
    End Function

    ''' <summary>
    ''' Inserts a free line that has no article: the description is empty, the price and taxable
    ''' amount are 0, VAT is 10, the category is -1 and idArticolo is null. It uses the same order,
    ''' transaction and INSERT layout as inserisciArticoloById. It skips the article lookup and the
    ''' stock check, and its turn is the active turn alone.
    ''' </summary>
    <CodeAnalysis.SuppressMessage("Microsoft.Usage", _
        "CA2214:DoNotCallOverridableMethodsInConstructors")> _
    Private Function inserisciRigaLibera() As Boolean
        Try

            If EnsureLocalDbConnection() = False Then
                ShowNoLocalDbConnectionMessage()
                Return False
            End If

            Dim vetDescrizioneLingua(0 To 3) As String
            Dim i As Integer

            Dim [short] As Integer = 1

            ' A result of 0 again means no order yet for this table and room.
            _idcomanda = ExecuteScalar(Of Integer)( _
            "Select idComanda from PIZ_TabComande where idtavolo=" & _
            _idtavolo & " and idsala=" & _idsala, GlobalLocalDbConnection, 0)
            [short] = 1
            ' -1 makes the INSERT write null into idArticolo.
            Dim idListino As Integer = -1
            Dim pietDescr As String = ""

            Dim pietPrezzo As Double = 0
            Dim pietIva As Double = 10
            Dim isOmaggio As Boolean = False
            ' Category -1 goes into the Cat column for free lines.
            Me._currentCategoriaForVariazione = -1

            Dim pietNonFiscale As Boolean = 0
            Dim pietNonStampare As Boolean = False

            Dim pietImponibile As Double = 0
            Dim pietImportoIva As Double

            ' The transaction is opened before the quantity is read, and the quantity is read
            ' inside the Try.
            Dim transaction As SqlCeTransaction = Nothing
            If transaction Is Nothing Then
                transaction = GlobalLocalDbConnection.BeginTransaction()
            End If

            Try
                If _idcomanda = 0 Then
                    _idcomanda = Due_OrderManDAL.GetIdComanda_Transaction(transaction)

                End If

                ' Same quantity rule as for articles: a numeric display value, otherwise the
                ' earlier _qta, or 1 when that is 0.
                If IsNumeric(txtVisoreBold.Text) = True Then
                    _qta = CDbl(txtVisoreBold.Text)
                Else
                    If _qta = 0 Then
                        _qta = 1
                    End If
                End If

                _idriga = riga_transaction(_idtavolo, _idsala, _idcomanda, transaction)

                Dim _idriga2 As Integer = _idriga * 1000



                Dim str As String = ""
                Dim _str As String = ""

                Dim newidComanda As Integer = NewIdComanda_Transaction(transaction)

                str = ""

                For i = 1 To 4
                    str = str & "Descrizione_Lingua_" & i & ","
                    _str = _str & "N'" & SqlEscape(vetDescrizioneLingua(i - 1)) & "',"

                Next

                Dim isBloccata As Boolean = pietNonStampare

                If Me._nonStampare = True Then
                    isBloccata = True
                End If

                Dim turnoPerQuestaComanda As Integer

                ' Free lines skip CalcolaTurno, so Turno equals the active turn.
                turnoPerQuestaComanda = _idTurnoAttivo


                Dim _sql As String = "INSERT INTO PIZ_TabComande(nonFiscale," & _
                str & _
                "formato,turnoPreModifica, ora,rigaStampabile,menuFisso,modificato,isOmaggio,bloccata,segnalazione,idListino,id," & _
                "Eliminato,variazione,idVariazione,Stampa,idTipoComanda,idComanda,idTavolo,idSala,Riga,Ordinamento,idArticolo,Cat," & _
                "Descrizione,Qta,Prezzo,Totale,Aiva,Iva,Imponibile,idUtente, Turno,comandaSincronizzataConServer) VALUES (" & _
                IIf(pietNonFiscale, "1", "0") & ","c & _str & _
                 " -1," & _idTurnoAttivo & ",'" & FormatDateForSQLCE() & "'," & _
                IIf(isBloccata, "0", "1") & ",0,0,0," & _
                IIf(isOmaggio, "1", "0") & ",0," & _idListinoTavolo & "," & _
                newidComanda & ",0,0,0,0,0," & _idcomanda & "," & _idtavolo & "," & _idsala & "," & _
              _idriga & "," & _
               _idriga2 & "," & _
                IIf(idListino = -1, "null", idListino) & _
                "," & _currentCategoriaForVariazione & _
                ",'" & SqlEscape(pietDescr) & "'," & _
                Replace(_qta.ToString(), ",", ".") & "," & _
                Replace(pietPrezzo, ",", ".") & "," & _
                Replace(pietPrezzo, ",", ".") & "," & _
                pietIva & "," & _
                Replace(pietImportoIva, ",", ".") & "," & _
                Replace(pietImponibile.ToString(), ",", ".") & "," & _
                EasyPDAGlobal.idUtenteGlobal & "," & turnoPerQuestaComanda & "," & IIf(Due_OrderManDAL.ComandaCorrenteSincronizzataConServer, "1", "0") & ")"

                'INSERT eseguito
                ExecuteNonQuery(_sql, GlobalLocalDbConnection, transaction)

                'Esecuzione comandi sul DB
                transaction.Commit()

            Catch ex As Exception

                ' The error is logged, the transaction is rolled back and the exception rethrown,
                ' so the outer handler shows the message and returns False.
                _log.Error("inserisciRigaLibera: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                transaction.Rollback()
                Throw ex
            Finally
                transaction.Dispose()
                transaction = Nothing
            End Try

            Dim _vettTotali As Due_HashListItemVettore

            _vettTotali = Nothing

            ' The grid is reloaded so the new free line is shown.
            FillDatagrid(False, _idtavolo, _idsala, False, True, False)

            _listArticoliIndexStored = 0
            _ultimaPietanzaInserita = pietDescr

            If EasyPDAGlobal.idLinguaUtente = 0 Then

                txtVisoreBold.Text = _qta & "x " & pietDescr & " €" & Microsoft.VisualBasic.Strings.Format(pietPrezzo, "#,##0.00")
                txtVisoreIngredienti.Text = _qta & "x " & pietDescr & " €" & Microsoft.VisualBasic.Strings.Format(pietPrezzo, "#,##0.00")
            Else
                txtVisoreBold.Text = _qta & "x " & vetDescrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1) & " €" & Microsoft.VisualBasic.Strings.Format(pietPrezzo, "#,##0.00")
                txtVisoreIngredienti.Text = _qta & "x " & vetDescrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1) & " €" & Microsoft.VisualBasic.Strings.Format(pietPrezzo, "#,##0.00")
            End If

            ' _qta is reset, so the next insert without a numeric display uses 1.
            _qta = 0
        Catch ex As Exception
            _log.Error("inserisciRigaLibera: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Leaves the order for the tables view. When the order was modified it first runs the print
    ''' handler, and it continues to Menutavoli_Click only if _tagStampa is still "OK". When the
    ''' summary-before-print setting is "1", it also needs the summary form's Tag to still be "OK".
    ''' </summary>
    Private Sub Menutavoli_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Try

            ' Both flags are preset to "OK" and read again after cmdStampa_Click. Whatever that
            ' call leaves in them decides whether the order is marked unmodified and whether
            ' navigation goes on.
            Me._tagStampa = "OK"
            ' The menu item stays disabled while this runs, and each exit path below enables it
            ' again.
            Me.MenuItem1.Enabled = False

            Me.RiepilogoComandaForm.Tag = "OK"
            If _comandaModificata Then
                ' The print button is disabled while its handler is called directly, then enabled
                ' again.
                Me.cmdStampa.Enabled = False
                cmdStampa_Click(sender, e)
                Me.cmdStampa.Enabled = True

                ' The modified flag is cleared only when the summary form's Tag is still "OK"
                ' after printing.
                If CStr(Me.RiepilogoComandaForm.Tag) = "OK" Then _comandaModificata = False

            End If

            If _tagStampa = "OK" Then
                Me.txtVisoreBold.Text = ""
                Me.txtVisoreIngredienti.Text = ""

                ' With the summary-before-print setting at "1", navigation stops whenever the
                ' summary form's Tag is no longer "OK".
                If SettingsHandler.Settings.GetString("VisualizzaRiepilogoComandaBeforeStampa") = "1" Then
                    If CStr(Me.RiepilogoComandaForm.Tag) <> "OK" Then
                        Me.MenuItem1.Enabled = True
                        Exit Sub
                    End If
                End If


                ' Reached only when _tagStampa is "OK" and the summary check, if enabled, passed.
                Menutavoli_Click(sender, e)

            End If

            Me.MenuItem1.Enabled = True
        Catch ex As Exception
            ' Both buttons are enabled again so a failure does not leave the screen locked.
            Me.cmdStampa.Enabled = True
            MenuItem1.Enabled = True
            _log.Error("Menutavoli_Click_1: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try

    End Sub

    ''' <summary>
    ''' Manage modifica prodotto
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub cmdModifica_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdModifica.Click
        ' Runs modificaPiatto on the selected line, then reloads the grid.
        Try
            ' The visibility of the order list is saved before modificaPiatto and restored before
            ' FillDatagrid, which uses it as its first argument.
            Dim isListaComandaVisibile As Boolean = _isListaComandaVisibile

            If txtRicerca.Focused Then
                txtVisoreBold.Focus()
            End If

            cmdModifica.Enabled = False
            ' The input panel flag is False during the edit and set back to True after it.
            _showInputPanel = False


            modificaPiatto(False)

            ' The remembered last search result, searched code and pressed favourite are cleared
            ' after each edit.
            _lastPietRicercaInserita = -1
            _lastCodiceRicercato = ""
            _lastPreferitoPremuto = -1

            cmdModifica.Enabled = True
            _showInputPanel = True
            _isListaComandaVisibile = isListaComandaVisibile

            FillDatagrid(_isListaComandaVisibile, _idtavolo, _idsala, False, True, False)

        Catch ex As Exception
            ' On error only the button is enabled again, and the grid is not reloaded.
            cmdModifica.Enabled = True
            _log.Error("Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the current line through EliminaRigaCorrente with the button and input panel flag
    ''' held off during the call.
    ''' </summary>
    Private Sub cmdElimina_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdElimina.Click
        Try
            If txtRicerca.Focused Then
                txtVisoreBold.Focus()
            End If

            ' The remembered last search result, favourite and code are cleared before the delete.
            _lastPietRicercaInserita = -1
            _lastPreferitoPremuto = -1
            _lastCodiceRicercato = ""

            cmdElimina.Enabled = False

            _showInputPanel = False
            EliminaRigaCorrente(False)
            _showInputPanel = True

            cmdElimina.Enabled = True

            ' When the code frame is visible, focus goes back to the code box after the delete.
            If frameCodici.Visible Then
                txtCodice.Focus()
            End If
        Catch ex As Exception
            ' The button is enabled again even when the delete fails.
            cmdElimina.Enabled = True
            _log.Error("cmdElimina_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub
    'A PARTIRE DAL CODICE RESTITUISCE IL TIPO ARTICOLO 
    Private Function GetArticoloByCodice(ByVal codice As String) As EasyPDA_BO.Pietanza
        ' Returns the first article in _vettArticoli whose codiceArticoloPietanza equals codice,
        ' or Nothing when none matches. If the scan throws, the error is logged and shown and
        ' Nothing is returned as well.
        Dim i As Integer
        Dim ret As EasyPDA_BO.Pietanza = Nothing
        Try
            For i = 0 To _vettArticoli.Count - 1
                If _vettArticoli(i).codiceArticoloPietanza = codice Then
                    ret = _vettArticoli(i)
                    Exit For
                End If
            Next
        Catch ex As Exception
            _log.Error("GetArticoloByCodice: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
        Return ret
    End Function

End Class
