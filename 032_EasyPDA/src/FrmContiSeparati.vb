' Splits a table's order into a separate bill: the user picks rows and quantities, and the server
' is asked to print a document for only that part. After Init supplies the room and table, Load
' enables the five document menu items by permission and builds the grid from the local database,
' folding each variation row into the item above it. A RigaConto array, indexed like the grid
' rows, holds each row's unit price, ordered quantity and selected quantity, and the row buttons
' edit it and recompute the selected total. CreaDocumento_Conto validates the order and posts a
' request message. The form is then disabled while TimerWait polls for the server's reply,
' TimerUscita ends the wait with an error, and TimerRefreshPBar animates the progress bar.
Imports Due.Windows.Forms
Imports Due.CF.Components
Imports Due.Utils
Imports System.Data.SqlClient
Imports OpenNETCF.Windows.Forms
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Environment
Imports EasyPDA_Settings
Imports EasyPDA_Security

Public Class FrmContiSeparati
    Inherits System.Windows.Forms.Form

    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(FrmContiSeparati))

    ''' <summary>
    ''' Per-row state for one non-variation grid row. The array element at index N always describes
    ''' grid row N, so the button handlers can use CurrentRowIndex directly as the array index.
    ''' </summary>
    Private Structure RigaConto

        ''' <summary>
        ''' Row key read from the order table, sent to the server inside the selection string.
        ''' </summary>
        Dim m_Riga As Integer
        Dim m_Selezionata As Boolean
        ''' <summary>
        ''' Portion of m_qtaRiga assigned to this bill, kept between 0 and m_qtaRiga by the add and
        ''' decrease buttons.
        ''' </summary>
        Dim m_qtaSelezionata As Double
        Dim m_qtaRiga As Double
        Dim m_Bloccata As Boolean
        Dim m_omaggio As Boolean
        ''' <summary>
        ''' Unit price including any variation surcharges, or 0 for a free item; totals multiply it
        ''' by a quantity.
        ''' </summary>
        Dim m_prezzo As Double
        ''' <summary>
        ''' When set, the row's price comes from prezzoComplessivo and variation prices are not
        ''' added to it.
        ''' </summary>
        Dim m_hasPrezzoComplessivo As Boolean
    End Structure
    ''' <summary>
    ''' Sized by ReDim to the non-variation row count as upper bound, so it has one extra trailing
    ''' element left at defaults; loops that touch the grid stop at GetUpperBound(0) - 1 for that
    ''' reason.
    ''' </summary>
    Private m_righeConto() As RigaConto
    ''' <summary>
    ''' Id of the pending print request message on the server, or -1 when none was created;
    ''' TimerWait polls and deletes this id.
    ''' </summary>
    Private CurrentIndexStampa As Integer

    Private _idSala As Integer
    Private _idTavolo As Integer

    ''' <summary>
    ''' Order id on the remote server, or 0 when it could not be found; CreaDocumento_Conto refuses
    ''' to print while it is 0.
    ''' </summary>
    Private m_idComanda As Integer

    ''' <summary>
    ''' Re-applies full-screen mode each time the form is activated or clicked.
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
    ''' Must run before the form loads, because Load builds the grid from _idTavolo and the server
    ''' calls use both ids.
    ''' </summary>
    Public Sub Init(ByVal idSala As Integer, ByVal idTavolo As Integer)

        Try
            _idSala = idSala
            _idTavolo = idTavolo
        Catch ex As Exception
            _log.Error("Init: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Sub

    Private Sub FrmContiSeparati_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Each menu item maps to one document type in CreaDocumento_Conto: 2 preconto, 3
            ' definitive preconto, 4 receipt, 5 invoice, 6 fiscal receipt.
            If (Not Due_PermessiHandler.CanExecute(Due_Operazione.Stampa_PRECONTO_Conto)) Then
                Me.MenuItem2.Enabled = False
            Else
                Me.MenuItem2.Enabled = True
            End If

            If (Not Due_PermessiHandler.CanExecute(Due_Operazione.Stampa_PRECONTO_DEFINITIVO_Conto)) Then
                Me.MenuItem3.Enabled = False
            Else
                Me.MenuItem3.Enabled = True
            End If

            If (Not Due_PermessiHandler.CanExecute(Due_Operazione.Stampa_SCONTRINO_FISCALE_Conto)) Then
                Me.MenuItem6.Enabled = False
            Else
                Me.MenuItem6.Enabled = True
            End If

            If (Not Due_PermessiHandler.CanExecute(Due_Operazione.Stampa_RICEVUTA_Conto)) Then
                Me.MenuItem4.Enabled = False
            Else
                Me.MenuItem4.Enabled = True
            End If

            If (Not Due_PermessiHandler.CanExecute(Due_Operazione.Stampa_FATTURA_Conto)) Then
                Me.MenuItem5.Enabled = False
            Else
                Me.MenuItem5.Enabled = True
            End If

            CaricaGridComanda()

        Catch ex As Exception
            _log.Error("FrmContiSeparati_Load: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the remote order id for this table, or 0 when the server order cannot be recovered,
    ''' the connection is missing or closed, no row exists, or the id is null. If an exception
    ''' occurs it is logged, and the function ends with Integer's default value 0.
    ''' </summary>
    Private Function SincronizzaComandaServer() As Integer

        Try

            Dim esisteComandaLocaleDaInviareAlServer As Boolean = False
            Dim problemaRete As Boolean = False
            Dim modificareComandaPDA As Boolean = False
            ' The three flags are passed to RecuperaComandaServer for it to set; only the boolean
            ' result is used here.
            If Due_OrderManDAL.RecuperaComandaServer(_idSala, _idTavolo, esisteComandaLocaleDaInviareAlServer, problemaRete, modificareComandaPDA) = True Then
                Dim conn As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
                If Not conn Is Nothing Then
                    If conn.State = ConnectionState.Closed Then
                        Return 0
                    End If

                    Using SqlDataAdapter1 As New SqlClient.SqlDataAdapter("Select idComanda from PIZ_tabComande where idTavolo=" & _idTavolo, conn)
                        Using dataset1 As New DataSet
                            SqlDataAdapter1.Fill(dataset1, "Comanda")
                            If (dataset1.Tables(0).Rows.Count <> 0) AndAlso dataset1.Tables(0).Rows(0).Item(0) IsNot DBNull.Value Then
                                ' Only the first returned row is read, so one order id per table
                                ' is assumed.
                                Return dataset1.Tables(0).Rows(0).Item(0)

                            End If

                        End Using
                    End Using
                End If
            End If

            Return 0

        Catch ex As Exception
            _log.Error("SincronizzaComandaServer: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the grid, the RigaConto array and the order total from the local database, and
    ''' refreshes m_idComanda first. It is called on load and again after a successful print, so any
    ''' partial selection is discarded.
    ''' </summary>
    Private Sub CaricaGridComanda()
        Try
            m_idComanda = SincronizzaComandaServer()

            ' The description column follows the user's language: 0 reads Descrizione, any other
            ' id reads Descrizione_Lingua_<id>. The sort key equals 1000*(Ordinamento\1000) minus
            ' the remainder, so 2001, 2003 and 1005 become 1999, 1997 and 995 and sort as 2001,
            ' 2003, 1005. Within a thousand block the sort is ascending, which keeps each
            ' variation right after the item it modifies.
            Dim adapter As New System.Data.SqlServerCe.SqlCeDataAdapter("Select 0 as c, " & _
                   " riga, " & IIf(EasyPDAGlobal.idLinguaUtente = 0, "Descrizione", "Descrizione_Lingua_" & EasyPDAGlobal.idLinguaUtente) & " as descrizione" & _
                   " , qta as q, prezzo, variazione, idVariazione, isOmaggio, bloccata, prezzoComplessivo from PIZ_tabComande where idMenuFissoAssociato is null" & _
                   " and Eliminato=0" & _
                   " and idTavolo=" & _idTavolo & _
                   " and (idRigaMaster_Mezza is null)" & _
                   " ORDER BY ([Ordinamento]-2*([Ordinamento] % 1000)) DESC", Due_OrderManDAL.GlobalLocalDbConnection)

            Dim dataset As New DataSet
            Dim dataTable As New DataTable("Conto")
            Dim column As DataColumn
            Dim style As DataGridColumnStyle
            Dim r As DataRow
            adapter.Fill(dataset, "Comanda")

            ' Variation rows do not get an array element, because they are merged into the
            ' preceding item.
            ReDim m_righeConto(CountRigheComanda(dataset))

            Dim idx As Integer = 0

            ' The table's columns take their names from the grid's header texts, so the headers
            ' must include riga, c, q, descrizione and prezzo for the assignments below to work.
            For Each style In Me.lstDettaglio.TableStyles(0).GridColumnStyles
                column = dataTable.Columns.Add(style.HeaderText)
                column.AllowDBNull = True
            Next

            ' idx counts the non-variation rows added so far, so idx - 1 is the item that the
            ' current variation belongs to.
            For i As Integer = 0 To dataset.Tables(0).Rows.Count - 1
                Dim riga As DataRow = dataset.Tables(0).Rows(i)

                If True = CType(riga.Item("Variazione"), Boolean) Then
                    'e' una variazione. L'aggiungo all'elemento precedente
                    dataTable.Rows(dataTable.Rows.Count - 1).Item("descrizione") = CType(dataTable.Rows(dataTable.Rows.Count - 1).Item("descrizione"), String) & " " & CType(riga.Item("Descrizione"), String)
                    ' Free items and items with a total price keep their price, and only the
                    ' description grows. Otherwise the surcharge is added to the unit price: 8.00
                    ' plus a 1.50 variation gives 9.50, shown as "€ 9.50".
                    If m_righeConto(idx - 1).m_omaggio = False Then
                        If (m_righeConto(idx - 1).m_hasPrezzoComplessivo = False) Then
                            m_righeConto(idx - 1).m_prezzo = m_righeConto(idx - 1).m_prezzo + CType(riga.Item("prezzo"), Double)

                            dataTable.Rows(dataTable.Rows.Count - 1).Item("prezzo") = "€ " & Format(m_righeConto(idx - 1).m_prezzo, "#0.00")
                        End If
                    End If
                Else
                    ' Ordered quantity; selection starts at zero and unselected for every row on
                    ' every reload.
                    m_righeConto(idx).m_qtaRiga = CType(riga.Item("q"), Double)
                    If Not IsDBNull(riga.Item("bloccata")) Then
                        m_righeConto(idx).m_Bloccata = CType(riga.Item("bloccata"), Boolean)
                    Else
                        m_righeConto(idx).m_Bloccata = False
                    End If
                    m_righeConto(idx).m_Riga = CType(riga.Item("Riga"), Integer)
                    m_righeConto(idx).m_qtaSelezionata = 0
                    m_righeConto(idx).m_Selezionata = False
                    m_righeConto(idx).m_prezzo = 0
                    ' Any nonzero isOmaggio marks the item as free, and m_prezzo stays 0 so it
                    ' adds nothing to either total.
                    m_righeConto(idx).m_omaggio = IIf(CType(riga.Item("isOmaggio"), Integer) = 0, False, True)

                    If (IsDBNull(riga.Item("prezzoComplessivo"))) Then
                        m_righeConto(idx).m_hasPrezzoComplessivo = False
                    Else
                        m_righeConto(idx).m_hasPrezzoComplessivo = True
                    End If

                    'non e' una variazione?!? Aggiungiela al dataTable con le colonne della grid
                    r = dataTable.NewRow
                    r.Item("riga") = riga.Item("Riga")
                    r.Item("c") = riga.Item("c")
                    r.Item("q") = riga.Item("q")
                    r.Item("descrizione") = riga.Item("Descrizione")
                    If (m_righeConto(idx).m_omaggio) Then
                        r.Item("prezzo") = "€ " & Format(0, "#0.00")
                    Else
                        If (m_righeConto(idx).m_hasPrezzoComplessivo = True) Then
                            r.Item("prezzo") = "€ " & Format(riga.Item("PrezzoComplessivo"), "#0.00")
                            m_righeConto(idx).m_prezzo = CType(riga.Item("PrezzoComplessivo"), Double)
                        Else
                            r.Item("prezzo") = "€ " & Format(riga.Item("Prezzo"), "#0.00")
                            m_righeConto(idx).m_prezzo = CType(riga.Item("Prezzo"), Double)
                        End If
                    End If
                    ' idx advances together with the row being added, so the grid rows and the
                    ' array elements stay aligned.
                    idx = idx + 1
                    dataTable.Rows.Add(r)
                End If


            Next


            ' Sums unit price times ordered quantity for the whole order, for example 2 x 9.50 + 1
            ' x 3.00 = 22.00. The extra trailing element adds 0.
            Dim costoRiga As Double
            Dim totaleConto As Double = 0
            For i As Integer = 0 To m_righeConto.GetUpperBound(0)
                costoRiga = m_righeConto(i).m_prezzo * m_righeConto(i).m_qtaRiga
                totaleConto = costoRiga + totaleConto
            Next

            lblTotale.Text = "€ " & Format(totaleConto, "#0.00")
            lstDettaglio.DataSource = dataTable
            lstDettaglio.RowHeadersVisible = False

            adapter.Dispose()
            adapter = Nothing
            dataset.Clear()
            dataset = Nothing
        Catch ex As Exception
            _log.Error("CaricaGridComanda: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts the non-variation rows, which is the number of grid rows. On an exception it logs and
    ''' returns Integer's default 0.
    ''' </summary>
    Private Function CountRigheComanda(ByVal ds As DataSet) As Integer
        Try
            Dim count As Integer = 0
            For i As Integer = 0 To ds.Tables(0).Rows.Count - 1
                If Not CType(ds.Tables(0).Rows(i).Item("Variazione"), Boolean) Then
                    count = count + 1
                End If
            Next
            Return count
        Catch ex As Exception
            _log.Error("CountRigheComanda: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function


    Private Sub cmdEsci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEsci.Click
        Try
            Me.Close()
        Catch ex As Exception
            _log.Error("cmdEsci_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the current row. In both directions it writes the full ordered quantity into grid
    ''' column 1 and into m_qtaSelezionata. A deselected row drops out of the total and the
    ''' selection string only through m_Selezionata.
    ''' </summary>
    Private Sub cmdSelezionaRiga_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelezionaRiga.Click
        Try
            If (lstDettaglio.CurrentRowIndex = -1) Then Exit Sub
            m_righeConto(lstDettaglio.CurrentRowIndex).m_Selezionata = Not m_righeConto(lstDettaglio.CurrentRowIndex).m_Selezionata
            lstDettaglio.Item(lstDettaglio.CurrentRowIndex, 1) = m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaRiga

            m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata = m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaRiga
            lstDettaglio.Update()
            AggiornaTotaleConto()

        Catch ex As Exception
            _log.Error("cmdSelezionaRiga_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Computes the bill total over selected rows only, as selected quantity times unit price: 2 of
    ''' 3 items at 4.00 gives 8.00.
    ''' </summary>
    Private Sub AggiornaTotaleConto()
        Try
            Dim i As Integer
            Dim totaleConto As Double = 0
            'Aggiorno
            For i = 0 To m_righeConto.GetUpperBound(0)
                If m_righeConto(i).m_Selezionata = True Then
                    totaleConto = totaleConto + m_righeConto(i).m_qtaSelezionata * m_righeConto(i).m_prezzo
                End If
            Next
            lblTotaleConto.Text = "€ " & Format(totaleConto, "#0.00")

        Catch ex As Exception
            _log.Error("AggiornaTotaleConto: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub


    ''' <summary>
    ''' Adds one unit of the current row to the bill, and the first unit also selects the row. The
    ''' add is refused when it would exceed the ordered quantity: with qtaRiga 3 and 3 already
    ''' selected, 4 &gt; 3 exits. A row ordered as 0.5 can never be added one unit at a time.
    ''' </summary>
    Private Sub cmdAggiungi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAggiungi.Click
        Try
            If lstDettaglio.CurrentRowIndex = -1 Then Exit Sub
            If m_righeConto(lstDettaglio.CurrentRowIndex).m_Selezionata = False Then
                'se la riga non selezionata ed eccedo la quantita richiesta del piatto E' un bug
                If m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata + 1 > m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaRiga Then
                    Exit Sub
                End If
                m_righeConto(lstDettaglio.CurrentRowIndex).m_Selezionata = True
                m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata = m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata + 1
                lstDettaglio.Item(lstDettaglio.CurrentRowIndex, 1) = m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata
                lstDettaglio.Update()
                AggiornaTotaleConto()
                Exit Sub
            End If
            ' The row is already selected, so only the quantity grows, with the same limit of
            ' m_qtaRiga.
            If m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata + 1 > m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaRiga Then
                Exit Sub
            Else
                m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata = m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata + 1
                lstDettaglio.Item(lstDettaglio.CurrentRowIndex, 1) = m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata
                lstDettaglio.Update()
                AggiornaTotaleConto()
            End If
        Catch ex As Exception
            _log.Error("cmdAggiungi_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "cmdAggiungi_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Removes one unit from the current row, never going below 0. Reaching exactly 0 deselects the
    ''' row so it leaves the total and the selection string.
    ''' </summary>
    Private Sub cmdDiminuisci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDiminuisci.Click
        Try
            If lstDettaglio.CurrentRowIndex = -1 Then Exit Sub
            If m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata - 1 < 0 Then
                Exit Sub
            End If
            m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata = m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata - 1
            If m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata = 0 Then
                m_righeConto(lstDettaglio.CurrentRowIndex).m_Selezionata = False
            End If
            lstDettaglio.Item(lstDettaglio.CurrentRowIndex, 1) = m_righeConto(lstDettaglio.CurrentRowIndex).m_qtaSelezionata
            lstDettaglio.Update()
            AggiornaTotaleConto()

        Catch ex As Exception
            _log.Error("cmdDiminuisci_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "cmdDiminuisci_Click")
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation, resets every real row to zero selected and unselected, clears grid
    ''' column 1 and zeroes the bill total label.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Try
            If MsgBox("Annullare il conto attivo?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then Exit Sub

            For i As Integer = 0 To m_righeConto.GetUpperBound(0) - 1
                m_righeConto(i).m_qtaSelezionata = 0
                m_righeConto(i).m_Selezionata = False
                lstDettaglio.Item(i, 1) = "0"
            Next
            lstDettaglio.Update()
            lblTotaleConto.Text = "€ " & Format(0, "#0.00")
        Catch ex As Exception
            _log.Error("cmdClear_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "cmdClear_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Encodes the selection as "&lt;riga::qta&gt;" pairs, for example rows 12 with 2 and 15 with 1
    ''' give "&lt;12::2&gt;&lt;15::1&gt;". An empty string means nothing is selected and is also
    ''' returned on error. Fractional quantities are converted with the current culture's decimal
    ''' separator.
    ''' </summary>
    Private Function GetStringaRigheSelezionate() As String
        Try

            Dim strRet As String = ""
            For i As Integer = 0 To m_righeConto.GetUpperBound(0) - 1
                If Not m_righeConto(i).m_Selezionata Then Continue For
                strRet = strRet & "<" & m_righeConto(i).m_Riga & "::" & m_righeConto(i).m_qtaSelezionata & ">"
            Next
            Return strRet
        Catch ex As Exception
            _log.Error("GetStringaRigheSelezionate: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "GetStringaRigheSelezionate")
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Document type 0, preconto; the other menu handlers pass types 1 to 4.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        Try
            CreaDocumento_Conto(0)
        Catch ex As Exception
            _log.Error("MenuItem2_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "MenuItem2_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Checks run in order and each one exits with a message: something must be selected, an order
    ''' id and visible rows must exist, the order must already be printed, not every row may be
    ''' non-fiscal, and no row may be blocked. The last step is the confirmation. Only then is the
    ''' request sent.
    ''' </summary>
    Private Sub CreaDocumento_Conto(ByVal tipoDocumento As Integer)
        Try
            Dim strDocumento As String = ""
            Dim righeconto As String = GetStringaRigheSelezionate()
            If righeconto = "" Then
                MsgBox("Selezionare almeno una riga del conto per creare il documento.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' Or evaluates both sides; either a 0 order id or an empty grid blocks the document.
            If m_idComanda = 0 Or lstDettaglio.VisibleRowCount = 0 Then
                MsgBox("Impossibile stampare il documento. Comanda vuota.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                Exit Sub
            End If

            If Not Due_OrderManDAL.isComandaStampata(m_idComanda) Then
                MsgBox("Comanda non stampata. Impossibile stampare il documento.", MsgBoxStyle.OkOnly + MsgBoxStyle.Information)
                Exit Sub
            End If

            ' This check applies to every document type, including the preconto.
            If (Due_OrderManDAL.AreRigheRemoteComandaTutteNonFiscali(m_idComanda)) Then

                MsgBox("La comanda remota '" & m_idComanda & "' è composta solo di articoli non fiscali. Impossibile stampare il documento fiscale.", MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            ' An unknown type leaves the label empty; it is only used in the confirmation text.
            If tipoDocumento = 0 Then
                'PRECONTO
                strDocumento = "preconto"
            ElseIf tipoDocumento = 1 Then
                'PRECONTO DEFINITIVO 
                strDocumento = "preconto def."
            ElseIf tipoDocumento = 2 Then
                'RICEVUTA
                strDocumento = "ricevuta"
            ElseIf tipoDocumento = 3 Then
                'FATTURA
                strDocumento = "fattura"
            ElseIf tipoDocumento = 4 Then
                'SCONTRINO FISCALE
                strDocumento = "scontrino fiscale"
            End If

            If (Due_OrderManDAL.HasComandaRigheBloccate(m_idComanda)) Then
                MsgBox("Impossibile generare il conto. Esistono righe bloccate per questa comanda.", 0)
                Exit Sub
            End If
            ' When the AccessoRapido setting is "1" the confirmation is skipped. The dialog
            ' defaults to No, and 7 is the DialogResult value for No.
            If SettingsHandler.Settings.GetString("AccessoRapido") <> "1" Then
                If (MessageBox.Show("Confermi la creazione di " & strDocumento & " per questa conto?", "Attenzione!", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = 7) Then
                    Exit Sub
                End If
            End If


            'creo la richiesta per la stampa
            CurrentIndexStampa = -1
            Dim dbServer As SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
            ' Posts a CREADOC_C request carrying the selection string and document type. It
            ' returns the message id that TimerWait polls, or -1 when the request was not created.
            CurrentIndexStampa = Due_OrderManDAL.SendMessageToServer(Nothing, dbServer, _idTavolo, _idSala, "CREADOC_C", righeconto, tipoDocumento, "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)

            ' The form stays disabled until TimerWait sees a final reply or TimerUscita fires;
            ' frameWait is moved into view at Left 80.
            If CurrentIndexStampa <> -1 Then
                'lancio i timers per l'attesa della stampa
                Me.Enabled = False
                Me.frameWait.Left = 80
                TimerUscita.Enabled = True
                TimerWait.Enabled = True
                TimerRefreshPBar.Enabled = True
            End If

        Catch ex As Exception
            _log.Error("CreaDocumento_Conto: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Me.Enabled = True
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "CreaDocumento_Conto")

        End Try
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Try
            CreaDocumento_Conto(1)
        Catch ex As Exception
            _log.Error("MenuItem3_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "MenuItem3_Click")
        End Try
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Try
            CreaDocumento_Conto(2)
        Catch ex As Exception
            _log.Error("MenuItem4_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "MenuItem4_Click")
        End Try
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Try
            CreaDocumento_Conto(3)
        Catch ex As Exception
            _log.Error("MenuItem5_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "MenuItem5_Click")
        End Try
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        Try
            CreaDocumento_Conto(4)
        Catch ex As Exception
            _log.Error("MenuItem6_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "MenuItem6_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Tapping a grid row acts like the add button, so each tap adds one unit.
    ''' </summary>
    Private Sub lstDettaglio_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDettaglio.Click
        Try
            cmdAggiungi_Click(sender, e)

        Catch ex As Exception
            _log.Error("lstDettaglio_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "lstDettaglio_Click")
        End Try
    End Sub

    ''' <summary>
    ''' Steps the bar by 10 and wraps early. With Maximum 100, the value 90 is reset to 0 and then
    ''' becomes 10, so the value cycles from 10 to 90. DoEvents lets the bar repaint while the form
    ''' is disabled.
    ''' </summary>
    Private Sub TimerRefreshPBar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerRefreshPBar.Tick
        Try
            If Me.ProgressBar1.Value + 10 >= Me.ProgressBar1.Maximum Then
                Me.ProgressBar1.Value = 0
            End If

            Me.ProgressBar1.Value = Me.ProgressBar1.Value + 10
            Me.ProgressBar1.Update()
            Application.DoEvents()

        Catch ex As Exception
            _log.Error("TimerRefreshPBar_Tick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Polls the request message created by CreaDocumento_Conto and opens a new server connection
    ''' on each tick.
    ''' </summary>
    Private Sub TimerWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerWait.Tick
        Try
            Dim dbServer As SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
            Using sqlDataAdapter1 As New SqlDataAdapter("Select tipoMessaggio, messaggio1 from PIZ_Messaggi where id=" & CurrentIndexStampa, dbServer)
                Using dataset1 As New DataSet
                    sqlDataAdapter1.Fill(dataset1, "stato")
                    If dataset1.Tables("stato").Rows.Count <> 0 Then
                        ' Only a DOCOK reply is acted on. Whenever a DOCOK row is found, it is
                        ' deleted from PIZ_Messaggi after the checks below. If Messaggio1 is
                        ' neither success nor error text, the timers keep running until
                        ' TimerUscita ends the wait.
                        If Not IsDBNull(dataset1.Tables("stato").Rows(0).Item("tipoMessaggio")) AndAlso CType(dataset1.Tables("stato").Rows(0).Item("tipoMessaggio"), String) = "DOCOK" Then
                            If Not IsDBNull(dataset1.Tables("stato").Rows(0).Item("Messaggio1")) Then
                                If CType(dataset1.Tables("stato").Rows(0).Item("Messaggio1"), String) = "Stampa eseguita" Then

                                    Dim i As Integer
                                    ' On success the grid is reloaded from the database before the
                                    ' selection is cleared and the wait state is closed.
                                    CaricaGridComanda()

                                    For i = 0 To m_righeConto.GetUpperBound(0) - 1
                                        m_righeConto(i).m_qtaSelezionata = 0
                                        m_righeConto(i).m_Selezionata = False
                                        lstDettaglio.Item(i, 1) = "0"
                                    Next
                                    lstDettaglio.Update()
                                    lblTotaleConto.Text = "€ " & Format(0, "#0.00")

                                    TimerWait.Enabled = False
                                    TimerRefreshPBar.Enabled = False
                                    TimerUscita.Enabled = False
                                    ' Moving frameWait to Left 10000 takes it out of view; the
                                    ' error branch below does the same.
                                    Me.frameWait.Left = 10000
                                    Me.Enabled = True
                                ElseIf CType(dataset1.Tables("stato").Rows(0).Item("Messaggio1"), String) = "Errore stampa" Then

                                    TimerWait.Enabled = False
                                    TimerUscita.Enabled = False
                                    TimerRefreshPBar.Enabled = False
                                    Me.frameWait.Left = 10000
                                    Me.Enabled = True

                                    MsgBox("Errore durante la creazione del documento", MsgBoxStyle.Critical, "EasyPDA")
                                End If

                            End If
                            'elimino la riga del messaggio
                            Due_OrderManDAL.ExecuteRemoteNonQuery("Delete from PIZ_Messaggi where id=" & CurrentIndexStampa)

                        End If

                    End If
                End Using
            End Using


        Catch ex As Exception
            _log.Error("TimerWait_Tick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Timeout path: stops all three timers, moves the wait frame aside, re-enables the form and
    ''' reports a failure. Any reply that arrives later is no longer polled.
    ''' </summary>
    Private Sub TimerUscita_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUscita.Tick
        Try
            TimerUscita.Enabled = False
            TimerWait.Enabled = False
            TimerRefreshPBar.Enabled = False
            Me.frameWait.Left = 500
            Me.Enabled = True
            MsgBox("Errore durante la creazione del documento.", MsgBoxStyle.Critical, "EasyPDA")
        Catch ex As Exception
            _log.Error("TimerUscita_Tick: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' For a non-default language, only the font family of the grid changes to
        ' EasyPDAGlobal.fontLingua; the size and style stay the same.
        If EasyPDAGlobal.idLinguaUtente <> 0 Then
            'devo cambiare il font
            Dim f As Single = lstDettaglio.Font.Size
            Dim s As FontStyle = lstDettaglio.Font.Style
            lstDettaglio.Font = New Font(EasyPDAGlobal.fontLingua, f, s)
        End If
    End Sub

End Class
