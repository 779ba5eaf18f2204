' Shows the order lines of one table in a grid, in one of three views: flat, grouped by turno or
' grouped by category. Each view handler frees memory, refuses to run when free memory is below 5,
' and builds a SQL query filtered by IdTavolo and IdSala with column names that depend on the
' user's language. It then hands the query to FillDataGrid_CategoryGroupedList, which rebuilds the
' grid columns, fills a DataSet and lets AddRows turn each record into a row of strings. AddRows
' inserts a header row whenever the grouping value changes and writes each dish's price plus its
' variations back into the dish row. grdDettaglio_CustomizeCell later reads those strings to pick
' the header, variation and non-printable styles.
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Environment
Imports Due.Windows.Forms
Imports Resco.Controls.SmartGrid

Public Class frmVisualizzazione
    ''' <summary>
    ''' Shared logger; the handlers log caught exceptions here and do not rethrow them.
    ''' </summary>
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(frmVisualizzazione))
    ''' <summary>
    ''' Table and room identifiers concatenated into the WHERE clause of all three view queries; set
    ''' them before calling Init.
    ''' </summary>
    Public IdTavolo As Integer
    Public IdSala As Integer

    ''' <summary>
    ''' Reapplies full screen after the base handling, each time the form is activated and, below,
    ''' on every click.
    ''' </summary>
    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    ''' <summary>
    ''' Zero-width column at index 0 holding "1" for variation rows and for dishes followed by a
    ''' variation, "0" for other rows, and "" for header rows.
    ''' </summary>
    Private Sub AddIsVarColumn(ByVal grid As SmartGrid)

        Dim ogdc As Column
        ogdc = New Column
        ogdc.Name = "IsVar"
        ogdc.Width = 0
        ogdc.HeaderText = ogdc.Name
        ogdc.CustomizeCells = True
        ogdc.Alignment = Alignment.Far

        grid.Columns.Add(ogdc)

    End Sub

    ''' <summary>
    ''' Quantity column at index 1, 10% of the grid width; a 240-pixel grid gives 24.
    ''' </summary>
    Private Sub AddQtaColumn(ByVal grid As SmartGrid)

        Dim ogdc As Column
        ogdc = New Column
        ogdc.Width = Due.Utils.Due_MathUtils.ToInt32NotNullable(grid.Width * 10 / 100, 50)
        ogdc.HeaderText = ogdc.Name
        ogdc.CustomizeCells = True
        ogdc.Alignment = Alignment.Far
        grid.Columns.Add(ogdc)

    End Sub

    ''' <summary>
    ''' Turno column at index 2, 14% of the grid width.
    ''' </summary>
    Private Sub AddTurnoColumn(ByVal grid As SmartGrid)

        Dim ogdc As Column
        ogdc = New Column
        ogdc.Name = "Turno"
        ogdc.HeaderText = ogdc.Name
        ogdc.CustomizeCells = True
        ogdc.Width = Due.Utils.Due_MathUtils.ToInt32NotNullable(grid.Width * 14 / 100, 50)
        grid.Columns.Add(ogdc)

    End Sub

    ''' <summary>
    ''' Description column at index 3, half the grid width, so the visible columns take 10+14+50+20
    ''' = 94% of it.
    ''' </summary>
    Private Sub AddDescrizioneColumn(ByVal grid As SmartGrid)

        Dim ogdc As Column
        ogdc = New Column
        ogdc.Name = "Descrizione"
        ogdc.HeaderText = ogdc.Name
        ogdc.CustomizeCells = True
        ogdc.Width = Due.Utils.Due_MathUtils.ToInt32NotNullable((grid.Width * 50) / 100, 50)
        grid.Columns.Add(ogdc)

    End Sub

    ''' <summary>
    ''' Price column at index 4, right-aligned; AddRows may overwrite a dish's text here with the
    ''' dish total.
    ''' </summary>
    Private Sub AddPrezzoColumn(ByVal grid As SmartGrid)

        Dim ogdc As Column
        ogdc = New Column
        ogdc.Name = "Prezzo"
        ogdc.HeaderText = ogdc.Name
        ogdc.CustomizeCells = True
        ogdc.Width = Due.Utils.Due_MathUtils.ToInt32NotNullable(grid.Width * 20 / 100, 50)
        ogdc.Alignment = Alignment.Far
        grid.Columns.Add(ogdc)

    End Sub

    ''' <summary>
    ''' Zero-width column added last, after Prezzo.
    ''' </summary>
    Private Sub AddRigaStampabileColumn(ByVal grid As SmartGrid)

        Dim ogdc As Column
        ogdc = New Column
        ogdc.Name = "RigaStampabile"
        ogdc.HeaderText = ogdc.Name
        ogdc.CustomizeCells = True
        ogdc.Width = 0
        ogdc.Alignment = Alignment.Far
        grid.Columns.Add(ogdc)

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch: clears rows and columns, runs queryStr on the shared local
    ''' SQL CE connection into table "ListaPietanze", re-adds the columns and builds the rows. An
    ''' empty nomeCampoRaggruppamento means no header rows; nomeCampoPietanza names the description
    ''' column.
    ''' </summary>
    Private Sub FillDataGrid_CategoryGroupedList(ByVal queryStr As String, ByVal nomeCampoRaggruppamento As String, ByVal nomeCampoPietanza As String)
        Due_NavigationWorkFlow.FreeMemory() 'pulitura prima perchè sto per caricare tutte le valutazioni
        Try
            ' Layout stays suspended while rows and columns are rebuilt; Finally always resumes
            ' and refreshes, so a failed query still redraws the grid, then with no columns
            ' because they are added only after Fill.
            grdDettaglio.SuspendLayout()
            grdDettaglio.CustomizeCellMode = CustomizeCellMode.Mode4
            grdDettaglio.Rows.Clear()
            Due_NavigationWorkFlow.FreeMemory()

            grdDettaglio.Columns.Clear()
            Using oda As New System.Data.SqlServerCe.SqlCeDataAdapter(queryStr, Due_OrderManDAL.GlobalLocalDbConnection)
                Using ods As New DataSet
                    ' "ListaPietanze" is the table name AddRows looks up.
                    oda.Fill(ods, "ListaPietanze")

                    ' The call order fixes the column indices 0 to 5 that AddRows and
                    ' CustomizeCell rely on.
                    AddIsVarColumn(grdDettaglio)
                    AddQtaColumn(grdDettaglio)
                    AddTurnoColumn(grdDettaglio)
                    AddDescrizioneColumn(grdDettaglio)
                    AddPrezzoColumn(grdDettaglio)
                    AddRigaStampabileColumn(grdDettaglio)
                    AddRows(ods, nomeCampoRaggruppamento, nomeCampoPietanza)
                End Using
            End Using
            Due_NavigationWorkFlow.FreeMemory()
        Catch ex As Exception
            ' Errors, including those thrown inside AddRows, are logged with the query and field
            ' names and swallowed; the caller gets no signal.
            Dim excDescr As String = ex.ToString
            If Not ex.InnerException Is Nothing Then
                excDescr += " INNER = " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex)
            End If
            _log.Error("FillDataGrid_CategoryGroupedList: nomeCampoRaggruppamento=" & nomeCampoRaggruppamento & "; nomeCampoPietanza=" & nomeCampoPietanza & "; queryStr=" & queryStr & "; excDescr=" & excDescr)
        Finally
            grdDettaglio.ResumeLayout()
            grdDettaglio.Refresh()
        End Try

        Due_NavigationWorkFlow.FreeMemory()

    End Sub

    ''' <summary>
    ''' Walks ListaPietanze in query order, adding one grid row per record plus a header row when
    ''' the grouping value changes. It relies on each variation row following its dish directly,
    ''' because the dish row checks the next record and the total is written back when the next dish
    ''' arrives.
    ''' </summary>
    Private Sub AddRows(ByVal ods As DataSet, ByVal nomeCampoRaggruppamento As String, ByVal nomeCampoPietanza As String)
        Dim i As Integer
        ' numRiga counts header rows added so far; the grid index of a data row is its DataSet
        ' index plus this count.
        Dim numRiga As Integer = 0
        Dim isVar As Boolean = False
        ' currPrice is the running total of the current dish and its variations, maxNumRiga the
        ' number of variations since that dish, primaOccorrenza the DataSet index of that dish (-1
        ' until the first one).
        Dim currPrice As Double = 0
        Dim maxNumRiga As Integer = 0
        Dim primaOccorrenza As Integer = -1
        ' Header count when that dish was added.
        Dim headerPrimaOccorrenza As Integer = 0
        ' catCorrente keeps its previous value on rows where the grouping field is not read
        ' (variations, null variazione, null group value), so those rows never start a new header.
        Dim catCorrente As String = ""
        Dim catUltimaInserita As String = ""

        For i = 0 To ods.Tables("ListaPietanze").Rows.Count - 1
            ' With an empty grouping field catCorrente stays "", equal to catUltimaInserita, so
            ' the flat view gets no header rows.
            If nomeCampoRaggruppamento <> "" Then
                If ods.Tables("ListaPietanze").Rows(i)("variazione") IsNot DBNull.Value Then
                    ' Only dish rows (variazione = 0) with a non-null group value can change the
                    ' current group.
                    If Not ods.Tables("ListaPietanze").Rows(i)(nomeCampoRaggruppamento) Is DBNull.Value And CInt(ods.Tables("ListaPietanze").Rows(i)("variazione")) = 0 Then
                        catCorrente = ods.Tables("ListaPietanze").Rows(i)(nomeCampoRaggruppamento)
                    End If
                End If
            Else
                catCorrente = ""
            End If

            'Scorro invariabilmente tutte le righe
            If catCorrente <> catUltimaInserita Then 'La categoria è cambiata
                'Aumento il contatore delle categorie
                catUltimaInserita = catCorrente
                numRiga = numRiga + 1

                'Aggiungo una nuova riga categoria
                Dim categoryRowData(6) As String
                Dim headerRow As Row
                ' Indices 0 and 1 are empty, which is how CustomizeCell recognises a header; the
                ' group value sits in the description index 3.
                categoryRowData = {"", "", "", catUltimaInserita, "", "", ""}
                headerRow = GetNewHeaderRowIstance(categoryRowData)
                grdDettaglio.Rows.Add(headerRow)
            End If

            Dim rowData(6) As String
            Dim row As New Row
            ' Rows with a null variazione count as plain rows: flag "0" and no effect on the
            ' running totals.
            If ods.Tables("ListaPietanze").Rows(i)("variazione") IsNot DBNull.Value Then
                rowData(0) = IIf(ods.Tables("ListaPietanze").Rows(i)("variazione"), "1", "0")
                isVar = ods.Tables("ListaPietanze").Rows(i)("variazione")
                If isVar Then 'E' una variazione
                    ' A variation is counted and its price added to the total of the dish above
                    ' it.
                    maxNumRiga = maxNumRiga + 1
                    currPrice = currPrice + CDbl(ods.Tables("ListaPietanze").Rows(i)("Prezzo"))
                Else        'non è una variazione
                    'TIRO A CAPO
                    'prima di aggiornare, controllo se è a capo
                    If i <= ods.Tables("ListaPietanze").Rows.Count - 2 Then
                        If ods.Tables("ListaPietanze").Rows(i + 1)("Variazione") IsNot DBNull.Value AndAlso CBool(ods.Tables("ListaPietanze").Rows(i + 1)("Variazione")) Then
                            rowData(0) = "1" 'Dovevo capire se è l'ultima variazione infatti io prendo il prezzo dell'ultima variazione 
                        End If
                    End If

                    ' The total is written only when the previous dish had at least one variation,
                    ' and only once the next dish is reached. Example: a dish at 8.00 with
                    ' variations at 1.50 and 0.50 gives "€ 10.00". It goes into column 4 of the
                    ' grid row at primaOccorrenza plus the header count at that dish.
                    If primaOccorrenza <> -1 And maxNumRiga > 0 Then
                        ' Grid index = DataSet index of the previous dish plus the headers that
                        ' existed when it was added; DataSet index 3 after 2 headers gives grid
                        ' row 5. In the flat view the offset is forced to 0.
                        grdDettaglio.Rows.Item(CInt(primaOccorrenza + CDbl(IIf(nomeCampoRaggruppamento <> "", headerPrimaOccorrenza, 0)))).StringData(4) = "€ " & Format(currPrice, "#0.00")
                    End If

                    ' A new running total starts from this dish's own price.
                    currPrice = ods.Tables("ListaPietanze").Rows(i)("Prezzo")
                    maxNumRiga = 0
                    primaOccorrenza = i
                    ' Records the header count including any header just added for this dish.
                    headerPrimaOccorrenza = numRiga
                End If
            Else
                isVar = False
                rowData(0) = "0"
            End If

            If Not isVar Then
                ' Printable flag only for non-variation rows, null counting as printable "1";
                ' variation rows leave index 6 unset.
                If ods.Tables("ListaPietanze").Rows(i)("rigaStampabile") IsNot DBNull.Value Then
                    rowData(6) = IIf(ods.Tables("ListaPietanze").Rows(i)("rigaStampabile"), "1", "0")
                Else
                    rowData(6) = "1"
                End If
            End If

            ' Quantity, turno and price stay blank for variations, so they show only a
            ' description; their price reaches the grid only through the dish total.
            If Not isVar Then
                rowData(1) = ods.Tables("ListaPietanze").Rows(i)("qta")
            Else
                rowData(1) = ""
            End If

            If Not isVar Then
                rowData(2) = ods.Tables("ListaPietanze").Rows(i)("Turno")
            Else
                rowData(2) = ""
            End If

            rowData(3) = ods.Tables("ListaPietanze").Rows(i)(nomeCampoPietanza)

            If Not isVar Then
                ' Dish price with two decimals; it is replaced by the total if variations follow.
                rowData(4) = "€ " & Format(ods.Tables("ListaPietanze").Rows(i)("Prezzo"), "#0.00")
            Else
                rowData(4) = ""
            End If
            row.StringData = rowData

            grdDettaglio.Rows.Add(row)

        Next

    End Sub

    ''' <summary>
    ''' Builds a header row from the given strings with height 15 on a 240-pixel-wide screen, 30
    ''' otherwise; on an exception the row is returned as far as it was built.
    ''' </summary>
    Private Function GetNewHeaderRowIstance(ByVal headerRowData() As String) As Row
        Dim headerRow As New Row
        Try
            headerRow.StringData = headerRowData
            If Screen.PrimaryScreen.Bounds.Width = 240 Then
                headerRow.Height = 15
            Else
                headerRow.Height = 30
            End If
            Return headerRow
        Catch ex As Exception
            _log.Error("GetNewHeaderRowIstance: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return headerRow
        End Try
    End Function

    ''' <summary>
    ''' Maps the user language id to the category column: 0 gives "NomeCategoria", 3 gives
    ''' "NomeCategoria_Lingua_3". The name is inserted into the SELECT list; on failure "" is
    ''' returned.
    ''' </summary>
    Private Function GetNomeCampoCategoriaByIdLinguaUtente(ByVal idLingua As Integer) As String
        Try
            Return IIf(idLingua <> 0, "NomeCategoria_Lingua_" & idLingua, "NomeCategoria")
        Catch ex As Exception
            _log.Error("GetNomeCampoCategoriaByIdLinguaUtente: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same rule for the description column: 0 gives "descrizione", otherwise "Descrizione_Lingua_"
    ''' followed by the id.
    ''' </summary>
    Private Function GetNomeCampoDescrizionePietanzaByIdLinguaUtente(ByVal idLingua As Integer) As String
        Try
            Return IIf(idLingua <> 0, "Descrizione_Lingua_" & idLingua, "descrizione")
        Catch ex As Exception
            _log.Error("GetNomeCampoDescrizionePietanzaByIdLinguaUtente: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Handles cmdOk; Tag "OK" lets the caller tell this close apart from the "ESC" set by cancel.
    ''' </summary>
    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            Me.Tag = "OK"
            Me.Close()

        Catch ex As Exception
            _log.Error("cmdChiudi_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turno view: frees memory first, then stops with a message if reported free memory is below
    ''' 5.
    ''' </summary>
    Private Sub cmdRaggruppaTurno_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRaggruppaTurno.Click
        Due_NavigationWorkFlow.FreeMemory()

        If Due_NavigationWorkFlow.MemoriaLiberaMB < 5 Then
            MessageBox.Show("Memoria insufficiente per visualizzare la lista raggruppata per turno. Riprovare più tardi")
            Exit Sub
        End If
        Try
            Dim nomeCategoria As String = GetNomeCampoCategoriaByIdLinguaUtente(EasyPDAGlobal.idLinguaUtente)
            Dim nomeDescrizione As String = GetNomeCampoDescrizionePietanzaByIdLinguaUtente(EasyPDAGlobal.idLinguaUtente)
            ' Selects non-deleted lines of this table and room, excluding menuFisso rows and rows
            ' with idRigaMaster_Mezza set, showing null turno as 1. Sort key Ordinamento -
            ' 2*(Ordinamento mod 1000) descending: 5000 gives 5000, 5001 gives 4999, 5002 gives
            ' 4998, so each thousand block starts with its round value followed by the rest
            ' ascending, blocks descending (6001 gives 5999, still above 5000).
            Dim queryStr = "SELECT piz_tabComande.rigaStampabile, piz_TabCategorie." & nomeCategoria & _
            ",  PIZ_tabComande.Riga, PIZ_tabComande.Ordinamento, PIZ_tabComande.variazione, PIZ_tabComande.qta, " & _
            "CASE WHEN (PIZ_tabComande.ordinamento % 1000 <> 0) THEN NULL  ELSE qta END AS Ordinamento, PIZ_tabComande." & _
            nomeDescrizione & ", PIZ_tabComande.qta, PIZ_tabComande.prezzo,  PIZ_tabComande.idArticolo, PIZ_tabComande.variazione, " & _
            "CASE WHEN piz_tabComande.turno IS NULL THEN 1 ELSE piz_tabComande.turno END AS Turno,  " & _
            "PIZ_tabComande.rigaStampabile " & _
            "FROM PIZ_tabComande " & _
            "LEFT OUTER JOIN PIZ_tabCategorie ON PIZ_tabComande.cat = PIZ_tabCategorie.idCategoria " & _
            "WHERE (PIZ_tabComande.Eliminato = 0) " & _
            "AND (PIZ_tabComande.idTavolo = " & IdTavolo & ") " & _
            "AND (PIZ_tabComande.idSala = " & IdSala & ") " & _
            "AND (PIZ_tabComande.menuFisso = 0 OR  PIZ_tabComande.menuFisso IS NULL) AND (PIZ_tabComande.idRigaMaster_Mezza IS NULL) " & _
            "ORDER BY PIZ_tabComande.Turno, PIZ_tabComande.Ordinamento - 2 * (PIZ_tabComande.Ordinamento % 1000) DESC"

            ' "turno" is the grouping field, so a header appears when turno changes between dish
            ' rows.
            FillDataGrid_CategoryGroupedList(queryStr, "turno", nomeDescrizione)
        Catch ex As Exception
            _log.Error("cmdRaggruppaTurno_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Category view: same memory guard and query, but sorted by category id first.
    ''' </summary>
    Private Sub cmdRaggruppaCategoria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRaggruppaCategoria.Click

        Due_NavigationWorkFlow.FreeMemory()

        If Due_NavigationWorkFlow.MemoriaLiberaMB < 5 Then
            MessageBox.Show("Memoria insufficiente per visualizzare la lista raggruppata per categoria. Riprovare più tardi")
            Exit Sub
        End If
        Try
            Dim nomeCategoria As String = GetNomeCampoCategoriaByIdLinguaUtente(EasyPDAGlobal.idLinguaUtente)
            Dim nomeDescrizione As String = GetNomeCampoDescrizionePietanzaByIdLinguaUtente(EasyPDAGlobal.idLinguaUtente)
            Dim queryStr = "SELECT piz_tabComande.rigaStampabile, piz_TabCategorie." & nomeCategoria & _
           ",  PIZ_tabComande.Riga, PIZ_tabComande.Ordinamento, PIZ_tabComande.variazione, PIZ_tabComande.qta, " & _
           "CASE WHEN (PIZ_tabComande.ordinamento % 1000 <> 0) THEN NULL  ELSE qta END AS Ordinamento, PIZ_tabComande." & _
           nomeDescrizione & ", PIZ_tabComande.qta, PIZ_tabComande.prezzo,  PIZ_tabComande.idArticolo, PIZ_tabComande.variazione, " & _
           "CASE WHEN piz_tabComande.turno IS NULL THEN 1 ELSE piz_tabComande.turno END AS Turno,  " & _
           "PIZ_tabComande.rigaStampabile " & _
           "FROM PIZ_tabComande " & _
           "LEFT OUTER JOIN PIZ_tabCategorie ON PIZ_tabComande.cat = PIZ_tabCategorie.idCategoria " & _
           "WHERE (PIZ_tabComande.Eliminato = 0) " & _
           "AND (PIZ_tabComande.idTavolo = " & IdTavolo & ") " & _
           "AND (PIZ_tabComande.idSala = " & IdSala & ") " & _
           "AND (PIZ_tabComande.menuFisso = 0 OR  PIZ_tabComande.menuFisso IS NULL) AND (PIZ_tabComande.idRigaMaster_Mezza IS NULL) " & _
           "ORDER BY PIZ_tabComande.cat, PIZ_tabComande.Ordinamento - 2 * (PIZ_tabComande.Ordinamento % 1000) DESC"

            ' Groups on the language-dependent category column, so headers show category names.
            FillDataGrid_CategoryGroupedList(queryStr, nomeCategoria, nomeDescrizione)
        Catch ex As Exception
            _log.Error("cmdRaggruppaCategoria_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised per cell of the columns marked CustomizeCells. Empty flag and quantity mean a header
    ''' row; flag "1" gives the variation style; printable "0" is checked last, so the non-printable
    ''' style wins over the variation style.
    ''' </summary>
    Private Sub grdDettaglio_CustomizeCell(ByVal sender As Object, ByVal e As Resco.Controls.SmartGrid.CustomizeCellEventArgs) Handles grdDettaglio.CustomizeCell
        Try
            If e Is Nothing Then Exit Sub
            If e.Cell Is Nothing Then Exit Sub
            If e.Cell.Row Is Nothing Then Exit Sub
            If e.Cell.Row.StringData Is Nothing Then Exit Sub
            'Verifico se la CELLA è di una categoria
            Dim cellIsVar As String = Due.Utils.Due_StringUtils.ToString(e.Cell.Row.StringData(0), String.Empty)
            Dim cellQta As String = Due.Utils.Due_StringUtils.ToString(e.Cell.Row.StringData(1), String.Empty)
            Dim rigaStampabile As String = Due.Utils.Due_StringUtils.ToString(e.Cell.Row.StringData(6), String.Empty)
            ' The Exit Sub in the header branch still runs Finally, so ResumeLayout follows this
            ' SuspendLayout.
            grdDettaglio.SuspendLayout()
            If cellQta = "" And cellIsVar = "" Then 'CATEGORIA
                'HO OTTENUTO UNA NUOVA CELLA DI CATEGORIA DEL GRID ; AGGIUNGO LO STILE APPOSITO 
                e.Cell.Style = grdDettaglio.Styles("CategoriaStyle") 'MI FACCIO PASSARE LO STILE
                Exit Sub
            Else 'QUESTA CELLA NON E' UNA INTESTAZIONE DI CATEGORIA , POSSO VERIFICARE SE ERA UNA VARIAZIONE 
                If cellIsVar = "1" Then 'Verifico se ero in presenza di una variazione
                    e.Cell.Style = grdDettaglio.Styles("RigaVariazioneStyle")
                End If
            End If
            If rigaStampabile = "0" Then 'Verifico se la riga non è stampabile
                e.Cell.Style = grdDettaglio.Styles("RigaNonStampabileStyle")
            End If
        Catch ex As Exception
            _log.Error("grdDettaglio_CustomizeCell: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)

        Finally
            grdDettaglio.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' Flat view: same memory guard, query and order as the turno view, but an empty grouping
    ''' field, so no headers.
    ''' </summary>
    Private Sub cmdVistaNormale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVistaNormale.Click
        Due_NavigationWorkFlow.FreeMemory()

        If Due_NavigationWorkFlow.MemoriaLiberaMB < 5 Then
            MessageBox.Show("Memoria insufficiente per visualizzare la lista completa. Riprovare più tardi")
            Exit Sub
        End If
        Try
            Dim nomeCategoria As String = GetNomeCampoCategoriaByIdLinguaUtente(EasyPDAGlobal.idLinguaUtente)
            Dim nomeDescrizione As String = GetNomeCampoDescrizionePietanzaByIdLinguaUtente(EasyPDAGlobal.idLinguaUtente)
            Dim queryStr = "SELECT piz_tabComande.rigaStampabile, piz_TabCategorie." & nomeCategoria & _
           ",  PIZ_tabComande.Riga, PIZ_tabComande.Ordinamento, PIZ_tabComande.variazione, PIZ_tabComande.qta, " & _
           "CASE WHEN (PIZ_tabComande.ordinamento % 1000 <> 0) THEN NULL  ELSE qta END AS Ordinamento, PIZ_tabComande." & _
           nomeDescrizione & ", PIZ_tabComande.qta, PIZ_tabComande.prezzo,  PIZ_tabComande.idArticolo, PIZ_tabComande.variazione, " & _
           "CASE WHEN piz_tabComande.turno IS NULL THEN 1 ELSE piz_tabComande.turno END AS Turno,  " & _
           "PIZ_tabComande.rigaStampabile " & _
           "FROM PIZ_tabComande " & _
           "LEFT OUTER JOIN PIZ_tabCategorie ON PIZ_tabComande.cat = PIZ_tabCategorie.idCategoria " & _
           "WHERE (PIZ_tabComande.Eliminato = 0) " & _
           "AND (PIZ_tabComande.idTavolo = " & IdTavolo & ") " & _
           "AND (PIZ_tabComande.idSala = " & IdSala & ") " & _
           "AND (PIZ_tabComande.menuFisso = 0 OR  PIZ_tabComande.menuFisso IS NULL) AND (PIZ_tabComande.idRigaMaster_Mezza IS NULL) " & _
           "ORDER BY PIZ_tabComande.Turno, PIZ_tabComande.Ordinamento - 2 * (PIZ_tabComande.Ordinamento % 1000) DESC"

            FillDataGrid_CategoryGroupedList(queryStr, "", nomeDescrizione)
        Catch ex As Exception
            _log.Error("cmdVistaNormale_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the flat view; call it after setting IdTavolo and IdSala. The handler does not use the
    ''' Nothing sender and arguments.
    ''' </summary>
    Public Sub Init()
        cmdVistaNormale_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Tag "ESC" marks a cancelled close.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Tag = "ESC"
            Me.Close()
        Catch ex As Exception
            _log.Error("cmdCancel_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Designer setup runs first; then the grid gets a 10-point regular generic sans-serif font.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        grdDettaglio.Font = New Font(FontFamily.GenericSansSerif, 10, FontStyle.Regular)
    End Sub

End Class
