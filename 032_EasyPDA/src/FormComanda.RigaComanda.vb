' Manages the lines of an order (comanda) kept in the local SQL Server CE table PIZ_TabComande,
' where each row is keyed by idComanda and Riga and a modifier row points to its parent line
' through idVariazione. The modifier helpers recompute quantities, totals or prices of every child
' row of a line. EliminaRiga asks for confirmation, then soft-deletes printed rows or physically
' deletes unprinted ones, and refreshes the order grid. The modifier picker fills a combo with
' modifier categories and a multi-column grid with the selected category's entries, recording in
' _hashIndiciVariazioni where each cell came from. Option Compare Text makes string comparisons in
' this file case-insensitive.
Option Compare Text

Imports Due.EasyPDA.BO
Imports Due.EasyPDA.Data
Imports Due.Utils
Imports Resco.Controls.SmartGrid
Imports System.Data.SqlServerCe
Imports log4net

Partial Public Class FormComanda
    Inherits System.Windows.Forms.Form

#Region " Controlli "

    ''' <summary>
    ''' Declared WithEvents so click handlers can be attached; cmdNascondiVariazioni_Click shows the
    ''' last three again only when the order list is hidden.
    ''' </summary>
    Private WithEvents cmdNonStampare As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdCoperti As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdTurnoCorrente As Due.CF.Components.Due_ImageButton
    Private WithEvents cmdNuovaRiga As Due.CF.Components.Due_ImageButton

#End Region

#Region " Attributi "

#End Region

#Region " Riga Comanda "


    ''' <summary>
    ''' nuovaQta is added to each modifier's stored quantity rather than replacing it, so it acts as
    ''' a delta for the line.
    ''' </summary>
    Private Sub UpdateVariazioniRigaFormatoNormale(ByVal idriga As Integer, ByVal nuovaQta As Double)
        ' Every modifier row attached to the line (idVariazione = idriga) is read and
        ' updated.
        Using cmdSelectVariazione As New SqlCeCommand("Select qta,prezzo,tipoVariazione,Riga from PIZ_TabComande where idComanda=" & _idcomanda & " and idVariazione=" & idriga, Due_OrderManDAL.GlobalLocalDbConnection)
            ' Each modifier row is updated inside the read loop, while the reader is still open on
            ' the same shared local connection.
            Using Dr As SqlCeDataReader = cmdSelectVariazione.ExecuteReader
                While Dr.Read
                    Dim oldqta As Double = Due_MathUtils.ToDoubleNotNullable(Dr, "qta", 0)
                    Dim prezzo As Double = Due_MathUtils.ToDoubleNotNullable(Dr, "prezzo", 0)
                    Dim riga As Long = Due_MathUtils.ToLongNotNullable(Dr, "riga", 0)


                    ' Worked example: stored qta 1, nuovaQta 2 and unit prezzo 1.5 give qta 3 and
                    ' Totale 4.5; prezzo keeps the unit price and only Totale changes.
                    oldqta += nuovaQta
                    prezzo *= oldqta
                    ' Replace turns each Double into text under the current culture and swaps a
                    ' decimal comma for a period, so "4,5" reaches the SQL as 4.5.
                    Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET qta=" & Replace(oldqta, ",", ".") & _
                                                                            ", Totale=" & Replace(prezzo, ",", ".") & " WHERE idComanda=" & _idcomanda & " and riga=" & riga)
                End While
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Reprices every modifier of a line for a new format: the price comes from getPrezzoVariazione
    ''' with the master dish category, the article, the modifier type, the format and the table's
    ''' price list, while qta is written back unchanged.
    ''' </summary>
    Private Sub UpdateVariazioniRigaFormatoSpeciale(ByVal idriga As Integer, ByVal idCategoriaPietanzaMaster As Integer, ByVal formato As Due_FormatoPietanza)
        Using cmdSelectVariazione As New SqlCeCommand("Select qta,prezzo,tipoVariazione,Riga,idArticolo from PIZ_TabComande where idComanda=" & _idcomanda & " and idVariazione=" & idriga, Due_OrderManDAL.GlobalLocalDbConnection)
            Using Dr As SqlCeDataReader = cmdSelectVariazione.ExecuteReader
                While Dr.Read

                    Dim idArticolo As Integer = Due_MathUtils.ToInt32NotNullable(Dr, "idArticolo", 0)
                    ' A stored tipoVariazione of 1, or a null read as the default 1, maps to
                    ' Segnalazione; any other value maps to Variazione.
                    Dim tipoVariazione As Variazione.kTipoVariazione = IIf(Due_MathUtils.ToInt32NotNullable(Dr, "tipoVariazione", 1) = 1, Variazione.kTipoVariazione.Segnalazione, Variazione.kTipoVariazione.Variazione)
                    Dim riga As Long = Due_MathUtils.ToLongNotNullable(Dr, "Riga", 0)
                    Dim qta As Double = Due_MathUtils.ToDoubleNotNullable(Dr, "qta", 0)

                    Dim newprezzo As Double = getPrezzoVariazione(idCategoriaPietanzaMaster, idArticolo, tipoVariazione, formato, _idListinoTavolo)

                    Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET qta=" & Replace(qta, ",", ".") & _
                                                                            ", prezzo=" & Replace(newprezzo, ",", ".") & " WHERE idComanda=" & _idcomanda & " and riga=" & riga)
                End While
            End Using
        End Using

    End Sub
    ''' <summary>
    ''' Returns True with no prompt for free-text lines; otherwise it shows a Yes/No box and returns
    ''' the answer.
    ''' </summary>
    Private Function showConfermaEliminazione(ByVal isVariazione As Boolean, ByVal isRigaLibera As Boolean, ByVal descrizione As String) As Boolean

        Dim bOk As Boolean
        Dim s As String

        Try


            If isRigaLibera Then Return True

            'mostra il confirm box
            If EasyPDAGlobal.idLinguaUtente <> 0 Then
                ' With a non-default language the prompt leaves out the item's description; with
                ' language 0 the description is quoted in it.
                s = "Eliminare la " & IIf(isVariazione, "variazione", "pietanza") & " selezionata?"
            Else
                s = "Eliminare la " & IIf(isVariazione, "variazione", "pietanza") & "'" & descrizione & "'?"
            End If

            If MsgBox(s, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                bOk = True

            Else
                bOk = False
            End If

        Catch ex As Exception

            ' When the message box throws, the error is logged and bOk keeps its default False, so
            ' nothing gets deleted.
            _log.Error("showConfermaEliminazione: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)

        End Try

        Return bOk

    End Function

    ''' <summary>
    ''' Flow: confirmation, read the row's printed flag and parent id, then soft or hard deletion,
    ''' then a grid refresh. The refresh and the _comandaModificata flag run even when the user
    ''' declines.
    ''' </summary>
    Private Function EliminaRiga(ByVal idRiga As Integer, ByVal isVariazione As Boolean, ByVal Descrizione As String, Optional ByVal isRigaLibera As Boolean = False) As Boolean

        Dim bOk As Boolean
        Dim idVariazione As Integer

        Dim isStampataAlmenoUnaVolta As Boolean
        Dim sql As String

        Try

            If showConfermaEliminazione(isVariazione, isRigaLibera, Descrizione) Then


                ' Reads only the target row; when no row has this Riga, Rows(0) throws and the
                ' outer Catch logs the error and still sets _comandaModificata.
                Using cmd As New SqlCeDataAdapter("Select StampataAlmenoUnaVolta,idVariazione from PIZ_TabComande where idComanda=" & _idcomanda & " and Riga=" & idRiga, Due_OrderManDAL.GlobalLocalDbConnection)
                    Using dsR As New DataSet

                        cmd.Fill(dsR, "Riga")

                        ' A main line has no parent, so a null idVariazione becomes -1, which
                        ' matches no Riga in the parent updates further down.
                        If dsR.Tables("Riga").Rows(0).Item("idVariazione") IsNot DBNull.Value Then
                            idVariazione = dsR.Tables("Riga").Rows(0).Item("idVariazione")
                        Else
                            idVariazione = -1 'dovrebbe essere null
                        End If

                        ' A null StampataAlmenoUnaVolta counts as never printed, so the row goes
                        ' down the physical-delete branch.
                        If dsR.Tables("Riga").Rows(0).Item("StampataAlmenoUnaVolta") Is DBNull.Value Then
                            isStampataAlmenoUnaVolta = False
                        Else
                            If Not CBool(dsR.Tables("Riga").Rows(0).Item("StampataAlmenoUnaVolta")) Then
                                isStampataAlmenoUnaVolta = False
                            Else
                                isStampataAlmenoUnaVolta = True
                            End If
                        End If

                        'gestisce la descrizionePreModifica
                        Due_OrderManDAL.GestioneDescrizionePreModifica(_idcomanda, idRiga, idRiga)

                        ' Rows already printed are kept and flagged Eliminato=1 and Modificato=1
                        ' so the next print can report the cancellation; unprinted rows are simply
                        ' removed.
                        If isStampataAlmenoUnaVolta Then
                            If Not isVariazione Then
                                'la riga è stata già stampata almeno una volta..imposto solo il campo eliminato a 1 in modo che sia visibile la segnalazione di cancellazione
                                Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET idContoSeparato=null, Eliminato=1, Modificato=1 WHERE Riga=" & idRiga & " AND idComanda=" & _idcomanda)
                                ' The same flags go to every modifier of the deleted main line,
                                ' and the main line and its modifiers also lose their
                                ' separate-bill link (idContoSeparato).
                                Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET idContoSeparato=null, Eliminato=1,Modificato=1 WHERE idVariazione=" & idRiga & " AND idComanda=" & _idcomanda)
                            Else
                                Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET Eliminato=1,Modificato=1 WHERE Riga=" & idRiga & " AND idComanda=" & _idcomanda)

                                ' Deleting a printed modifier marks the parent line (riga =
                                ' idVariazione) and all its sibling modifiers as modified, then
                                ' sets segnalazione on the parent.
                                Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET Modificato=1 WHERE riga=" & idVariazione & " AND idComanda=" & _idcomanda)
                                Due_OrderManDAL.ExecuteLocalNonQuery("UPDATE PIZ_TabComande SET Modificato=1 WHERE idVariazione=" & idVariazione & " AND idComanda=" & _idcomanda)

                                sql = "UPDATE PIZ_tabComande set segnalazione=1 where riga=" & idVariazione & " and idComanda=" & _idcomanda


                                Due_OrderManDAL.ExecuteLocalNonQuery(sql)


                            End If
                        Else
                            ' Hard delete of a main line removes the line and all its modifiers,
                            ' with both statements also filtered by the current sala and tavolo.
                            If Not isVariazione Then
                                'deve cancellare riga e variazioni
                                Due_OrderManDAL.ExecuteLocalNonQuery("DELETE FROM PIZ_TabComande WHERE idSala=" & _idsala & " AND idTavolo=" & _idtavolo & " AND Riga=" & idRiga & " AND idComanda=" & _idcomanda)
                                Due_OrderManDAL.ExecuteLocalNonQuery("DELETE FROM PIZ_TabComande WHERE idSala=" & _idsala & " AND idTavolo=" & _idtavolo & " AND idVariazione=" & idRiga & " AND idComanda=" & _idcomanda)

                            Else

                                ' An unprinted modifier is deleted on its own by Riga; its parent
                                ' and siblings are left as they are.
                                Due_OrderManDAL.ExecuteLocalNonQuery("DELETE FROM PIZ_TabComande WHERE Riga=" & idRiga & " AND idComanda=" & _idcomanda)
                            End If
                        End If

                    End Using

                End Using

            End If

            FillDatagrid(_isListaComandaVisibile, _idtavolo, _idsala, False, True, False)
            _comandaModificata = True

            ' The category grid is rebuilt only when the article view is showing and the user is
            ' not in favourites.
            If Not _isListaComandaVisibile And Not _isInPreferiti Then
                aggiornaCategoria(_idCategoriaCorrente, False, -1)
            End If

        Catch ex As Exception
            _log.Error("cancellaRiga: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            _comandaModificata = True

        End Try


    End Function
    ''' <summary>
    ''' The combo and the modifier grid are emptied before the Nothing check, so a Nothing list
    ''' leaves both blank.
    ''' </summary>
    Private Sub caricaComboVariazioni(ByVal lista As ListaVariazioni)

        Dim tv As TipologiaVariazione
        Dim combo As ComboBox = comboVariazioni

        combo.Items.Clear()
        grdVariazioni.SuspendLayout()
        grdVariazioni.Rows.Clear()
        grdVariazioni.ResumeLayout()

        If lista Is Nothing Then Exit Sub
        'carico le categorie di variazione e setto l'indice di selezione a 0
        For Each tv In lista.GetCategorieVariazioniArray
            ' Language 0 uses the default description; other language ids are 1-based, hence the
            ' -1 when indexing descrizioneLingue.
            If EasyPDAGlobal.idLinguaUtente = 0 Then
                combo.Items.Add(tv.getDescrizioneTipologia)
            Else
                combo.Items.Add(tv.descrizioneLingue(EasyPDAGlobal.idLinguaUtente - 1))
            End If
        Next

        combo = Nothing
        ' Selects the first category so the grid can be filled from it.
        comboVariazioni.SelectedIndex = 0

    End Sub

#End Region

    Private Sub txtVisoreBold_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVisoreBold.TextChanged
        ' Mirrors the bold display text into PietanzaByCodiceLBL.
        Me.PietanzaByCodiceLBL.Text = Me.txtVisoreBold.Text

    End Sub

    ''' <summary>
    ''' Closes the modifier frame and brings back the article view: buttons, category grid, menu
    ''' items and, when the order list is hidden, the display and the shift, covers and new-line
    ''' buttons.
    ''' </summary>
    Private Sub cmdNascondiVariazioni_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ShowFrame(frameVariazioni, False)
            showPulsantiVariazioni(False, False)
            cmdPreferiti.Visible = True
            cmdNonStampare.Visible = True
            grdCategorie.Visible = True

            grdCategorie.Refresh()
            grdPietanze.Refresh()

            MenuItem1.Enabled = True
            MenuItem2.Enabled = True
            MenuItem3.Enabled = True
            MenuItem5.Enabled = True

            If Not _isListaComandaVisibile Then
                txtVisoreBold.Visible = True
                cmdTurnoCorrente.Visible = True
                cmdCoperti.Visible = True
                cmdNuovaRiga.Visible = True
            End If
            ShowFrame(frameArticoli)

        Catch ex As Exception
            _log.Error("cmdNascondiVariazioni_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)

        End Try
    End Sub

    ''' <summary>
    ''' Lays the selected category's modifiers into grdVariazioni row by row, one per column,
    ''' keeping only those whose description contains the search text (trimmed, lower-cased).
    ''' </summary>
    Private Sub comboVariazioni_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Dim cont As Integer = 0
            Dim itemcont As Integer = 0
            Dim j As Integer = 0

            Dim itemGriglia As Due_HashListItemVettore
            Dim rigaGriglia As Row
            ' Buffer for one grid row, one cell per column; cont is the next free cell.
            Dim arr(grdVariazioni.Columns.Count - 1) As String

            With grdVariazioni

                .SuspendLayout()

                .Rows.Clear()
                'pulisce le strutture con indice
                If _hashIndiciVariazioni.Count <> 0 Then _hashIndiciVariazioni.Clear()


                ' A new Collection is built on every selection, so the indices always refer to the
                ' grid as rebuilt here.
                _hashIndiciVariazioni = Nothing
                _hashIndiciVariazioni = New Collection

                Try


                    ' Categories with the ingredient filter show only modifiers tied to the dish
                    ' of the line being edited; a missing dish throws, is logged by the inner
                    ' Catch, and leaves the grid empty.
                    If _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).getFiltroIngredientiPietanza = True Then
                        Dim idPietanza As Integer = getIdPietanza_Riga(_currentItemSelectedForVariazione)
                        Dim pietanzaVariazione As Pietanza = Due_DataContext.Categorie.FindPietanzaById(idPietanza)
                        If pietanzaVariazione Is Nothing Then Throw New InvalidOperationException("Pietanza variazione non trovata per ID = " & idPietanza)

                        For Each var As Variazione In _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).getFiltroVariazioni_IngredientiPietanza(pietanzaVariazione)
                            itemGriglia = Nothing
                            itemGriglia = New Due_HashListItemVettore

                            If InStr(Trim(LCase(var.getDescrizione)), Trim(LCase(txtRicercaVariazioni.Text))) > 0 Then

                                If EasyPDAGlobal.idLinguaUtente = 0 Then
                                    arr(cont) = var.getDescrizione
                                Else
                                    arr(cont) = var.descrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1)
                                End If

                                ' indexList counts matching entries (cell order in the grid),
                                ' while indexVettore j counts entries walked in the source list.
                                ' Example: source A, B, C with search "c" matching only C gives
                                ' indexList 0 and indexVettore 2.
                                itemGriglia.indexList = itemcont
                                itemcont = itemcont + 1
                                itemGriglia.indexVettore = j
                                _hashIndiciVariazioni.Add(itemGriglia)


                                ' Worked example with 3 columns and 7 matches: rows of 3 and 3 are
                                ' added here, and the remaining 1 is added after the loop.
                                If cont = grdVariazioni.Columns.Count - 1 Then
                                    rigaGriglia = New Row
                                    rigaGriglia.StringData = arr
                                    rigaGriglia.Height = Convert.ToInt16(SettingsHandler.Settings.GetString("AltezzaRigaPietanza"))
                                    .Rows.Add(rigaGriglia)

                                    ' ReDim gives a new array, so the row just added keeps its own
                                    ' cell values.
                                    ReDim arr(grdVariazioni.Columns.Count - 1)
                                    cont = 0
                                Else
                                    cont = cont + 1
                                End If

                            End If
                            ' In this branch j advances for every entry, matching or not.
                            j = j + 1

                        Next
                    Else

                        'carica le variazioni della categoria selezionata e le memorizza nell'hashtable relativa
                        For Each var As Variazione In _currentListaVariazioni.GetByIndex(comboVariazioni.SelectedIndex).variazioni

                            itemGriglia = Nothing
                            itemGriglia = New Due_HashListItemVettore

                            ' Nothing entries are skipped, and j is advanced only inside this
                            ' check, so they do not take up a position in indexVettore.
                            If Not var Is Nothing Then
                                If InStr(Trim(LCase(var.getDescrizione)), Trim(LCase(txtRicercaVariazioni.Text))) > 0 Then

                                    If EasyPDAGlobal.idLinguaUtente = 0 Then
                                        arr(cont) = var.getDescrizione
                                    Else
                                        arr(cont) = var.descrizioneLingua(EasyPDAGlobal.idLinguaUtente - 1)
                                    End If

                                    itemGriglia.indexList = itemcont
                                    itemcont = itemcont + 1
                                    itemGriglia.indexVettore = j
                                    _hashIndiciVariazioni.Add(itemGriglia)


                                    If cont = grdVariazioni.Columns.Count - 1 Then
                                        rigaGriglia = New Row
                                        rigaGriglia.StringData = arr
                                        rigaGriglia.Height = Convert.ToInt16(SettingsHandler.Settings.GetString("AltezzaRigaPietanza"))
                                        .Rows.Add(rigaGriglia)

                                        ReDim arr(grdVariazioni.Columns.Count - 1)
                                        cont = 0
                                    Else
                                        cont = cont + 1
                                    End If

                                End If
                                j = j + 1
                            End If

                        Next
                    End If


                    ' Flushes a partly filled last row; its unused cells stay Nothing.
                    If cont > 0 Then
                        rigaGriglia = New Row
                        rigaGriglia.StringData = arr
                        rigaGriglia.Height = Convert.ToInt16(SettingsHandler.Settings.GetString("AltezzaRigaPietanza"))
                        .Rows.Add(rigaGriglia)
                    End If

                Catch ex As Exception
                    _log.Error("cmdNascondiVariazioni_Click (0): " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)

                End Try


                ' Resizes the last column to fit, then layout resumes and the grid redraws.
                grdVariazioni.TryAdaptFittingLastColumn()

                .ResumeLayout()
                .Refresh()
            End With

        Catch ex As Exception
            _log.Error("cmdNascondiVariazioni_Click (1): " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            ' Layout is resumed here too, so the grid is not left suspended after an error.
            grdVariazioni.ResumeLayout()
            grdVariazioni.Refresh()

        End Try
    End Sub

    ''' <summary>
    ''' Has no logic of its own; it forwards to cmdNascondiVariazioni_Click.
    ''' </summary>
    Private Sub cmdNascondiVariazioni_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.cmdNascondiVariazioni_Click(sender, e)
    End Sub


End Class
