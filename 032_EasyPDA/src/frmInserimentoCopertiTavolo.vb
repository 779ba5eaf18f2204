' Lets the user pick a cover-charge article from a one-column grid, type a quantity on a numeric
' keypad, and write one order row for it into the local SQL Server CE database. The caller runs
' init with the order, price list, room, table and category. init fills the grid and keeps the
' article ids in m_idCoperti in the same order as the grid rows, so a selected row index maps
' straight to an id. The add button validates the keypad text, inserts the row inside a
' transaction (finding or creating an order id when it is zero), then updates the table status.
' Afterwards the caller reads CopertiInseriti and getNuovoIdComanda to learn whether a row was
' written and which order received it.
Imports log4net
Imports EasyPDA_BO
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports EasyPDA_Environment
Imports EasyPDA_Settings
Imports System.Data.SqlServerCe
Imports Due.Events
Imports System.ComponentModel
Imports Due.CF.Components
Imports Due.Data
Imports Due.Utils
Imports Due.Windows.Forms

Public Class frmInserimentoCopertiTavolo

    '*******************************************************
    'LOG4NET Declares
    '*******************************************************
    Private Shared _log As ILog = LogManager.GetLogger(GetType(frmInserimentoCopertiTavolo))

    ''' <summary>
    ''' May be zero on entry. inserisciCopertiAutomatici then replaces it with an existing or new
    ''' order id, which getNuovoIdComanda hands back.
    ''' </summary>
    Private m_idComanda As Integer
    ''' <summary>
    ''' Chooses the price column by name: a value of 2 reads column prezzo2.
    ''' </summary>
    Private m_idListino As Integer
    Private m_idTavolo As Integer
    Private m_idSala As Integer

    Private m_categoriaCoperti As Categoria

    ''' <summary>
    ''' Reset to False by init and set True only after the insert has committed.
    ''' </summary>
    Private _copertiInseriti As Boolean

    ''' <summary>
    ''' Runs in step with the grid rows: entry i holds the article id shown in row i.
    ''' </summary>
    Private m_idCoperti As List(Of Integer) = New List(Of Integer)

    ''' <summary>
    ''' Must run before the form is used, because it sets every id and loads the grid. Errors are
    ''' logged and shown, not rethrown.
    ''' </summary>
    Sub init(ByVal idComanda As Integer, ByVal idListino As Integer, ByVal idSala As Integer, ByVal idTavolo As Integer, ByVal categoriaCoperti As Categoria)
        Try
            txtCopertiInseriti.Text = ""

            _copertiInseriti = False

            m_idComanda = idComanda
            m_idListino = idListino
            m_idSala = idSala
            m_idTavolo = idTavolo

            m_categoriaCoperti = categoriaCoperti

            CaricaListaCoperti()
        Catch ex As Exception
            _log.Error("init: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex))
        End Try
    End Sub

    ''' <summary>
    ''' After a successful insert this can differ from the id passed to init, because a zero id is
    ''' resolved during the insert.
    ''' </summary>
    Function getNuovoIdComanda() As Integer
        Try
            Return m_idComanda
        Catch ex As Exception
            _log.Error("getNuovoIdComanda: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' With no category it returns at once, leaving the grid rows and m_idCoperti exactly as they
    ''' were.
    ''' </summary>
    Private Sub CaricaListaCoperti()

        Try
            If m_categoriaCoperti Is Nothing Then
                Exit Sub
            End If

            Dim arrRiga(0) As String

            lstCoperti.SuspendLayout()

            Due_RescoGridUtils.CreateColumns(lstCoperti, 1, False, CType(2, Resco.Controls.SmartGrid.Alignment), 0)

            lstCoperti.Rows.Clear()

            Dim listaCoperti As List(Of Pietanza) = New List(Of Pietanza)(m_categoriaCoperti.GetListaArticoliArray())
            ' Cleared together with the rows so that grid indexes and ids keep matching.
            m_idCoperti.Clear()

            For i As Integer = 0 To listaCoperti.Count - 1
                arrRiga = New String(0) {}
                arrRiga(0) = listaCoperti(i).getDescrizione()

                m_idCoperti.Add(listaCoperti(i).getIdPietanza())

                Dim rowToAdd As Resco.Controls.SmartGrid.Row = New Resco.Controls.SmartGrid.Row()
                rowToAdd.StringData = arrRiga

                lstCoperti.Rows.Add(rowToAdd)
            Next

            ' Preselects the first row so an insert can go ahead without the user touching the
            ' grid.
            If lstCoperti.Rows.Count <> 0 Then
                Dim myCell As Resco.Controls.SmartGrid.Cell = lstCoperti.Cells(0, 0)
                If myCell IsNot Nothing Then
                    myCell.Selected = True
                End If
            End If

            lstCoperti.ResumeLayout()

            lstCoperti.Refresh()

        Catch ex As Exception
            _log.Error("CaricaListaCoperti: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "CaricaListaCoperti")
        End Try
    End Sub

    ''' <summary>
    ''' The Finally block also runs after a failed insert or a validation exit. The keypad display
    ''' is always cleared, and with the setting at "1" the form closes even then.
    ''' </summary>
    Private Sub cmdAggiungiCoperto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAggiungiCoperto.Click
        Try
            InserisciCoperti()
        Catch ex As Exception
            _log.Error("cmdAggiungiCoperto_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "cmdAggiungiCoperto_Click")
        Finally
            txtVisoreBold.Text = ""

            If SettingsHandler.Settings.GetString("ChiudiFormCopertiDopoInserimento") = "1" Then
                Me.Close()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Loads the selected article (the query is fixed to idCategoria=1). If no row is found it
    ''' shows a message and returns before any transaction is opened.
    ''' </summary>
    Private Sub inserisciCopertiAutomatici(ByVal qtaCoperti As Integer)
        Dim desCoperto As String
        Dim prezzo As Double
        Dim aliquotaIva As Double
        Dim bloccata As Boolean
        Dim ivaCoperto As Double

        Dim totaleImponibi As String = ""
        Dim arrDescrizioni(3) As String
        ' Throws if the selected row index is outside m_idCoperti, for example when the grid was
        ' never loaded.
        Dim idCoperto As Integer = m_idCoperti(lstCoperti.SelectedCell.RowIndex)
        Using sdaTemp As SqlCeDataAdapter = New SqlCeDataAdapter("Select * from PIZ_tabPietanze where idCategoria=1 and idPietanza=@idPietanza", Due_OrderManDAL.GlobalLocalDbConnection)
            sdaTemp.SelectCommand.Parameters.AddWithValue("@idPietanza", idCoperto)
            Using dsTemp As DataSet = New DataSet
                sdaTemp.Fill(dsTemp, "Coperto")

                If dsTemp.Tables("coperto").Rows.Count <> 0 Then
                    'Coperto
                    If Not IsDBNull(dsTemp.Tables("coperto").Rows(0).Item("descrizione")) Then
                        desCoperto = dsTemp.Tables("coperto").Rows(0).Item("descrizione")
                    Else
                        desCoperto = ""
                    End If
                    ' Copies descrizione_Lingua_1..4 into arrDescrizioni(0..3). A null becomes an
                    ' empty string.
                    For s As Integer = 1 To 4
                        If Not IsDBNull(dsTemp.Tables("coperto").Rows(0).Item("descrizione_Lingua_" & s)) Then
                            arrDescrizioni(s - 1) = dsTemp.Tables("coperto").Rows(0).Item("descrizione_Lingua_" & s)
                        Else
                            arrDescrizioni(s - 1) = ""
                        End If
                    Next

                    If Not IsDBNull(dsTemp.Tables("coperto").Rows(0).Item("prezzo" & m_idListino)) Then
                        prezzo = dsTemp.Tables("coperto").Rows(0).Item("prezzo" & m_idListino)
                    Else
                        prezzo = 0
                    End If

                    If Not IsDBNull(dsTemp.Tables("coperto").Rows(0).Item("AliquotaIva")) Then
                        aliquotaIva = dsTemp.Tables("coperto").Rows(0).Item("AliquotaIva")
                    Else
                        ' A missing VAT rate is treated as 10 percent.
                        aliquotaIva = 10
                    End If

                    If Not IsDBNull(dsTemp.Tables("coperto").Rows(0).Item("bloccata")) Then
                        bloccata = dsTemp.Tables("coperto").Rows(0).Item("bloccata")
                    Else
                        bloccata = False
                    End If

                    If prezzo <> 0 Then
                        ' Extracts the VAT from a VAT-inclusive price. At 2.20 and 10%: 2.20 / 1.1
                        ' = 2.00, so ivaCoperto = 0.20.
                        ivaCoperto = Math.Round(prezzo - prezzo / (1 + (aliquotaIva / 100)), 2)
                    Else
                        ivaCoperto = 0
                    End If
                Else
                    MsgBox("Impossibile trovare il coperto predefinito. Procedura interrotta.", MsgBoxStyle.Critical, "easyPDA")
                    Exit Sub
                End If

                ' Only statuses 4, 1 and 10 change, to 5, 2 and 11. Any other status is left as it
                ' is. The status is read before Trans is begun and changed only after it commits.
                Dim statoTavolo As Integer = Due_OrderManDAL.GetStatoTavolo(m_idSala, m_idTavolo)

                ' Every command below must be given Trans, since it runs on the shared global
                ' connection.
                Dim Trans As SqlCeTransaction = Due_OrderManDAL.GlobalLocalDbConnection.BeginTransaction

                Try
                    ' A zero order id first reuses the first order found for this table and room.
                    ' Only if none exists is a new one requested from the DAL inside the
                    ' transaction.
                    If m_idComanda = 0 Then

                        Using cmdTemp As SqlCeCommand = New SqlCeCommand("Select idComanda from PIZ_TabComande where idtavolo=@idTavolo and idsala=@idSala", Due_OrderManDAL.GlobalLocalDbConnection, Trans)
                            cmdTemp.Parameters.AddWithValue("@idTavolo", m_idTavolo)
                            cmdTemp.Parameters.AddWithValue("@idSala", m_idSala)
                            Using sdaComanda As SqlCeDataAdapter = New SqlCeDataAdapter(cmdTemp)
                                Using dsComanda As DataSet = New DataSet
                                    sdaComanda.Fill(dsComanda, "Comanda")
                                    If dsComanda.Tables("Comanda").Rows.Count <> 0 Then
                                        m_idComanda = CInt(dsComanda.Tables("Comanda").Rows(0).Item("idComanda"))
                                    Else
                                        m_idComanda = 0
                                    End If
                                End Using
                            End Using
                        End Using

                        If m_idComanda = 0 Then
                            m_idComanda = Due_OrderManDAL.GetIdComanda_Transaction(Trans)
                        End If
                    End If

                    Dim qta As Integer
                    qta = qtaCoperti
                    ' A quantity of zero is written as one cover.
                    If qta = 0 Then qta = 1
                    Dim riga As Integer = Due_OrderManDAL.riga_transaction(m_idTavolo, m_idSala, m_idComanda, Trans)
                    Dim ordinamento As Integer = riga * 1000

                    Dim query As String

                    Dim desSql As String = ""
                    Dim iCounter As Integer
                    ' Builds the four language column names and their matching N'...' literals.
                    ' Each has a trailing comma so both lists slot in right after rigaStampabile.
                    For iCounter = 1 To 4
                        desSql = desSql & "Descrizione_Lingua_" & iCounter & ","
                        totaleImponibi = totaleImponibi & "N'" & Due_DatabaseFormattingUtils.SqlEscape(arrDescrizioni(iCounter - 1)) & "',"
                    Next

                    ' This new id goes into the id column, separate from idComanda, which groups
                    ' the rows of one order.
                    Dim idNuovaComanda As Integer = Due_OrderManDAL.NewIdComanda_Transaction(Trans)

                    ' CStr follows the current culture, so commas are swapped for dots to form SQL
                    ' numbers. For 3 covers at 2.20 and 10%: Totale 6.6, Imponibile (2.20-0.20)*3
                    ' = 6, Iva 0.6. Cat and Turno are fixed at 1.
                    query = "INSERT INTO PIZ_TabComande(rigaStampabile," & desSql & "menuFisso,modificato,isOmaggio,bloccata,segnalazione," & _
                                "idListino,id,Eliminato,variazione,idVariazione,Stampa,idTipoComanda," & _
                                "idComanda,idTavolo,idSala,Riga,Ordinamento,idArticolo,Cat,Descrizione,Qta,Prezzo,Totale,Aiva,Iva,Imponibile,idUtente, Turno,comandaSincronizzataConServer) VALUES (1," & totaleImponibi & _
                                "0,0,0," & IIf(bloccata, "1", "0") & ",0," & m_idListino & "," & idNuovaComanda & ",0,0,0,0,0," & _
                                m_idComanda & "," & m_idTavolo & "," & m_idSala & "," & riga & "," & ordinamento & "," & _
                                idCoperto & ",1 ,'" & Due_DatabaseFormattingUtils.SqlEscape(desCoperto) & "'," & _
                                qta & "," & Replace(CStr(prezzo), ",", ".") & "," & Replace(CStr(prezzo * qta), ",", ".") & "," & Replace(CStr(aliquotaIva), ",", ".") & "," & Replace(CStr((prezzo - ivaCoperto) * qta), ",", ".") & "," & Replace(CStr(ivaCoperto * qta), ",", ".") & "," & idUtenteGlobal & ",1," & IIf(Due_OrderManDAL.ComandaCorrenteSincronizzataConServer, "1", "0") & ")"

                    Due_DbCeUtils.ExecuteNonQuery(query, Due_OrderManDAL.GlobalLocalDbConnection, Trans)

                    ' The status change below runs after the commit, outside the transaction, so a
                    ' failure there does not undo the inserted row.
                    Trans.Commit()

                    If statoTavolo = 4 Then
                        Due_OrderManDAL.AggiornaStatoTavolo(m_idSala, m_idTavolo, 1, 5)
                    ElseIf statoTavolo = 1 Then
                        Due_OrderManDAL.AggiornaStatoTavolo(m_idSala, m_idTavolo, 1, 2)
                    ElseIf statoTavolo = 10 Then
                        Due_OrderManDAL.AggiornaStatoTavolo(m_idSala, m_idTavolo, 1, 11)
                    End If

                    ' Shows a confirmation such as "3xCoperto".
                    txtCopertiInseriti.Text = qta & "x" & desCoperto
                    _copertiInseriti = True
                Catch ex As Exception
                    _log.Error("inserisciCopertiAutomatici: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
                    Trans.Rollback()
                    Throw ex
                Finally
                    Trans.Dispose()
                    Trans = Nothing
                End Try
            End Using
        End Using
    End Sub

    Public ReadOnly Property CopertiInseriti() As Boolean
        Get
            Return _copertiInseriti
        End Get
    End Property

    ''' <summary>
    ''' Checks run in order: numeric text, then a selected row, then conversion to Integer. Each
    ''' failure shows a message and returns without writing anything.
    ''' </summary>
    Private Sub InserisciCoperti()
        ' Aggiunge articoli
        If IsNumeric(txtVisoreBold.Text) = False Then
            MsgBox("Numero di coperti non valido.", MsgBoxStyle.Information)
            Exit Sub
        End If

        If lstCoperti.SelectedCell.RowIndex = -1 Then
            MsgBox("Selezionare un coperto da inserire.", MsgBoxStyle.Information)
            Exit Sub
        End If

        Dim myQta As Integer = 0
        Try
            ' Implicit string-to-Integer conversion. Text that passes IsNumeric can still fail
            ' here, for example a value beyond the Integer range.
            myQta = txtVisoreBold.Text
        Catch ex As Exception
            _log.Error("InserisciCoperti. Numero errato", ex)
            MsgBox("Indicare un numero di coperti valido.", MsgBoxStyle.Exclamation)

            Exit Sub
        End Try

        inserisciCopertiAutomatici(myQta)

        txtVisoreBold.Text = ""
    End Sub

    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Try
            txtVisoreBold.Text = ""
            Me.Close()
        Catch ex As Exception
            _log.Error("cmdAnnulla_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns off inputKeyb, which txtCopertiInseriti_GotFocus turns on.
    ''' </summary>
    Private Sub frmInserimentoCopertiTavolo_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' Scarica form
        inputKeyb.Enabled = False
    End Sub

    Private Sub frmInserimentoCopertiTavolo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Activates the first cell when the grid was filled by init before the form loaded.
            If lstCoperti.Rows.Count > 0 Then
                lstCoperti.ActivateCell(0, 0)
            End If

            Me.txtVisoreBold.Focus()
        Catch ex As Exception
            _log.Error("frmInserimentoCopertiTavolo_Load: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Public Sub New()
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' A non-zero user language switches the grid to fontLingua, keeping the current size and
        ' style.
        If idLinguaUtente <> 0 Then
            Dim fontSize As Single = lstCoperti.Font.Size
            Dim fontStyle As FontStyle = lstCoperti.Font.Style
            lstCoperti.Font = New Font(fontLingua, fontSize, fontStyle)
        End If
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        ' Makes the window full screen again each time the form is activated.
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    ' Aggiunta prevenzione problemi maschera in secondo piano
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        ' Makes the window full screen again on a click, for when the form falls behind another
        ' window.
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Private Sub txtCopertiInseriti_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCopertiInseriti.GotFocus
        inputKeyb.Enabled = True
    End Sub

    Private Sub Due_NumericKeyboard1_KeyClicked(ByVal sender As Object, ByVal args As Due_KeysValueEventArgs) Handles Due_NumericKeyboard1.KeyClicked
        ' The Cancel key clears the typed quantity.
        If args.Value = Keys.Cancel Then
            txtVisoreBold.Text = ""
        End If
    End Sub

    Private Sub Due_NumericKeyboard1_NumberClicked(ByVal sender As Object, ByVal args As Due_IntValueEventArgs) Handles Due_NumericKeyboard1.NumberClicked
        ' Digits are appended as text, so pressing 1 then 2 gives "12".
        txtVisoreBold.Text &= args.Value
    End Sub

End Class
