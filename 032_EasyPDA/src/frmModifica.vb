' Edits one existing order line: its description, an optional second-language description,
' quantity, price, VAT rate, course (turno) and whether it prints. The caller fills the public
' fields (row keys, previous values, VAT rate) before showing the form. Price and quantity edits
' refresh the net, VAT and total labels through AggiornaCaption. Confirming validates the input,
' saves the row through Due_OrderManDAL, then runs direct UPDATEs on PIZ_TabComande for the
' signal, course, pre-edit quantity and printable flags. The outcome goes back to the caller in
' EasyPDAGlobal.operazioneSuModifica: 0 after a successful confirm, 1 on cancel.
Imports Due.Data
Imports log4net
Imports Due.Utils
Imports Due.Windows.Forms
Imports EasyPDA_Environment
Imports EasyPDA_Security
Imports EasyPDA_SQL.Due.EasyPDA.Data

Public Class frmModifica
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' idComanda and idRiga together identify the edited row in every WHERE clause this form
    ''' builds.
    ''' </summary>
    Public idComanda As Integer
    Public idRiga As Integer
    Public idTavolo As Integer
    Public idSala As Integer
    ''' <summary>
    ''' When True, the course is neither required nor changed, and change signalling goes to the
    ''' parent row instead of this one.
    ''' </summary>
    Public isVariazione As Boolean
    ''' <summary>
    ''' On entry this holds the row's current course; a confirmed non-variation edit overwrites it
    ''' with the chosen one.
    ''' </summary>
    Public idTurnoCorrente As Integer
    ''' <summary>
    ''' Compared with the new quantity to detect a decrease, and written to qtaPreModifica on
    ''' confirm.
    ''' </summary>
    Public qtaPrecedente As Double
    Private _settingsHandler As New EasyPDA_SQL.Due_SettingsHandler
    Public descrizionePrecedente As String
    Public descrizionePrecedenteLingua As String
    ''' <summary>
    ''' VAT percentage as text; totals are computed only when it is numeric.
    ''' </summary>
    Public aIvaRiga As String

    Private Shared _log As ILog = log4net.LogManager.GetLogger(GetType(frmModifica))

    Private Sub frmModifica_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The second-language description is shown only when the user language id is non-zero; the
        ' same test drives its validation and saving.
        Me.txtSecondaDescrizione.Visible = Not (EasyPDA_Environment.EasyPDAGlobal.idLinguaUtente = 0)

        InizializzaTurniSeNecessario()
    End Sub

    ''' <summary>
    ''' The item count guards the fill, so calling this from both the constructor and Load adds no
    ''' duplicates. Courses 1 to 5 take indexes 0 to 4 and course 0 takes index 5, which is the
    ''' mapping Menuconferma_Click reverses.
    ''' </summary>
    Public Sub InizializzaTurniSeNecessario()

        If Me.comboTurno.Items.Count = 0 Then
            For i As Integer = 1 To 5
                Me.comboTurno.Items.Add(_settingsHandler.GetDescrizioneTurno(i))
            Next

            Me.comboTurno.Items.Add(_settingsHandler.GetDescrizioneTurno(0))
        End If

    End Sub

    ''' <summary>
    ''' Full screen is re-applied whenever the form is activated or clicked.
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
    ''' The permission check wins over value: without COMANDE_MODIFICA_PREZZO_VENDITA the price
    ''' stays read-only whatever the caller passes.
    ''' </summary>
    Public Sub initPrezzo(ByVal value As Boolean)
        Try
            If Not Due_PermessiHandler.CanExecute(Due_Operazione.COMANDE_MODIFICA_PREZZO_VENDITA) Then
                Me.txtPrezzo.ReadOnly = True
            Else
                Me.txtPrezzo.ReadOnly = Not value
            End If

        Catch ex As Exception
            _log.Error("initPrezzo: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)

        End Try
    End Sub

    ''' <summary>
    ''' The price is taken as VAT-inclusive: total = qty × price, net = total / (1 + rate/100), VAT
    ''' = total − net. For example, qty 2, price 11 and rate "10" give total 22,00, net 20,00 and
    ''' VAT 2,00.
    ''' </summary>
    Public Sub AggiornaCaption()
        Dim prezzo As Double
        Dim valore As String = Me.txtPrezzo.Text

        ' The euro sign and every space are stripped so that a formatted value such as "€ 11,00"
        ' still parses.
        valore = Replace(valore, "€", "")
        valore = Trim(valore)
        valore = Replace(valore, " ", "")
        If IsNumeric(valore) And IsNumeric(aIvaRiga) Then
            prezzo = CDbl(valore)
            Try
                Me.lblImponibile.Text = Format(CDbl(Me.txtQta.Text) * prezzo / (1 + (CDbl(aIvaRiga) / 100)), "€ #,##0.00")
                Me.lblIva.Text = Format((CDbl(Me.txtQta.Text) * prezzo) - CDbl(Me.txtQta.Text) * prezzo / (1 + (CDbl(aIvaRiga) / 100)), "€ #,##0.00")
                Me.lblTotale.Text = Format(CDbl(Me.txtQta.Text) * prezzo, "€ #,##0.00")
            Catch ex As Exception
                _log.Error("AggiornaCaption: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)

                Me.lblImponibile.Text = "€ 0,00"
                Me.lblIva.Text = "€ 0,00"
                Me.lblTotale.Text = "€ 0,00"
            Finally

            End Try

        Else
            Me.lblImponibile.Text = "€ 0,00"
            Me.lblIva.Text = "€ 0,00"
            Me.lblTotale.Text = "€ 0,00"
        End If
    End Sub

    ''' <summary>
    ''' Only numeric text triggers a recalculation; otherwise the labels keep their old values until
    ''' LostFocus recalculates, which zeroes them.
    ''' </summary>
    Private Sub txtQta_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQta.TextChanged
        If Not IsNumeric(Me.txtQta.Text) Then
        Else
            AggiornaCaption()
        End If
    End Sub


    Private Sub txtPrezzo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPrezzo.TextChanged
        If Not IsNumeric(Me.txtPrezzo.Text) Then
        Else
            AggiornaCaption()
        End If
    End Sub

    '14/11/2011
    'Procedura che gestisce il cambiamento della proprietà rigaStampabile
    Private Sub setRigaStampabile(ByVal val As Boolean)
        Dim query As String

        ' The row is marked printable with 1 or not printable with 0.
        query = "Update PIZ_TabComande set rigaStampabile=" _
            & IIf(val, "1", "0") & " where idComanda=" _
            & idComanda & " and Riga=" & idRiga

        Due_OrderManDAL.ExecuteLocalNonQuery(query)

    End Sub

    'In questa procedura viene gestita la modifica sul palmare della riga comanda
    Private Sub Menuconferma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfermaBtn.Click
        Try

            ' Each check below shows a message, focuses the faulty field and returns before
            ' anything is saved, so a failed check leaves the database untouched.
            If Trim(Me.txtDescrizione.Text) = "" Then
                MessageBox.Show("Inserire una descrizione valida.")
                Me.txtDescrizione.Focus()
                Exit Sub
            End If

            If EasyPDA_Environment.EasyPDAGlobal.idLinguaUtente <> 0 AndAlso Trim(Me.txtSecondaDescrizione.Text) = "" Then
                MessageBox.Show("Inserire una descrizione in lingua valida.")
                Me.txtSecondaDescrizione.Focus()
                Exit Sub
            End If

            If Not IsNumeric(Me.txtQta.Text) Then
                MessageBox.Show("Inserire una quantità valida.")
                Me.txtQta.Focus()
                Exit Sub
            End If

            ' Only quantities above 99 are rejected, so 99 itself passes.
            If CDbl(Me.txtQta.Text) > 99 Then
                MessageBox.Show("Inserire una quantità minore di 99.")
                Me.txtQta.Focus()
                Exit Sub
            End If


            ' A course is required only for non-variation rows, because variations keep the course
            ' they already have.
            If Me.comboTurno.Text = "" And Not Me.isVariazione Then
                MessageBox.Show("Selezionare un turno per la pietanza.")
                Me.comboTurno.Focus()
                Exit Sub
            End If

            If Me.ComboIva.Text = "" Then
                MessageBox.Show("Selezionare un'aliquota Iva.")
                Me.ComboIva.Focus()
                Exit Sub
            End If

            Dim valore As String = Me.txtPrezzo.Text
            valore = Replace(valore, "€", "")
            valore = Replace(valore, " ", "")

            If Not IsNumeric(valore) Then
                MessageBox.Show("Inserire un prezzo valido.")
                Me.txtPrezzo.Focus()
                Exit Sub
            End If

            ' The limit is 2000 after the euro sign and spaces are removed; 2000 itself passes.
            If CDbl(valore) > 2000 Then
                MessageBox.Show("Inserire un prezzo inferiore a € 2.000,00")
                Me.txtPrezzo.Focus()
                Exit Sub
            End If

            Dim tmpTurno As Integer
            ' Keeps the course as it was before the edit. It is passed to ModificaPietanza as the
            ' previous course and later used to detect a course change.
            tmpTurno = idTurnoCorrente

            If Me.isVariazione Then
                'NOP
            Else
                ' Index 5 is course 0; indexes 0 to 4 map to courses 1 to 5, matching the fill
                ' order in InizializzaTurniSeNecessario.
                If Me.comboTurno.SelectedIndex = 5 Then
                    idTurnoCorrente = 0
                Else
                    idTurnoCorrente = Me.comboTurno.SelectedIndex + 1
                End If
            End If

            ' This call comes before ModificaPietanza, so it runs while the row still holds its
            ' pre-edit data.
            EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GestioneDescrizionePreModifica(idComanda, idRiga, idRiga)

            ' The price is parsed again from the raw text in the same way as in validation. The
            ' second-language text is sent only for a non-zero user language, otherwise an empty
            ' string.
            EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ModificaPietanza(idComanda, Me.idTavolo, Me.idSala, Me.idRiga, Me.txtDescrizione.Text, CDbl(Me.txtQta.Text), _
            CDbl(Replace(Replace(Me.txtPrezzo.Text, "€", ""), " ", "")), CInt(Me.ComboIva.Text), 0, Now.ToString, isVariazione, idTurnoCorrente, tmpTurno, IIf(EasyPDA_Environment.EasyPDAGlobal.idLinguaUtente <> 0, Me.txtSecondaDescrizione.Text, ""))

            Dim cambiaposizione As Boolean = False

            ' A course change, a description change or a lower quantity triggers signalling; a
            ' higher quantity alone does not. For example, previous quantity 3 and new 2 gives
            ' True, while new 4 with nothing else changed gives False.
            If Not idTurnoCorrente = tmpTurno Or Not descrizionePrecedente = Me.txtDescrizione.Text Or qtaPrecedente > CDbl(Me.txtQta.Text) Then
                cambiaposizione = True
            End If

            If EasyPDA_Environment.EasyPDAGlobal.idLinguaUtente <> 0 AndAlso Not descrizionePrecedenteLingua = Me.txtSecondaDescrizione.Text Then
                cambiaposizione = True
            End If
            If cambiaposizione Then

                If Not isVariazione Then

                    ' For a main row, the row itself is flagged and the new course is copied to
                    ' every row whose idVariazione points at this row.
                    Due_DbCeUtils.ExecuteNonQuery("UPDATE PIZ_tabComande SET segnalazione=1 where idComanda=" & Me.idComanda & " and riga=" & Me.idRiga, EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GlobalLocalDbConnection)

                    Due_DbCeUtils.ExecuteNonQuery("UPDATE PIZ_tabComande SET turno=" & Me.idTurnoCorrente & " where idComanda=" & Me.idComanda & " and idVariazione=" & Me.idRiga, EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GlobalLocalDbConnection)
                Else
                    ' For a variation, the parent row number is read from idVariazione, which
                    ' defaults to -1 when none is found, and the parent row is flagged instead.
                    Dim idVariazione As Integer = Due_DbCeUtils.ExecuteScalar(Of Integer)("Select idVariazione from PIZ_tabComande where idComanda=" & Me.idComanda & " and riga=" & Me.idRiga, EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GlobalLocalDbConnection, -1)
                    If idVariazione <> -1 Then

                        Due_DbCeUtils.ExecuteNonQuery("UPDATE PIZ_tabComande SET segnalazione=1 where idComanda=" & Me.idComanda & " and riga=" & idVariazione, EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GlobalLocalDbConnection)

                    End If

                End If
            End If

            ' This runs on every confirm. Invariant culture keeps the decimal separator a dot
            ' inside the SQL text.
            Due_DbCeUtils.ExecuteNonQuery("UPDATE PIZ_tabComande SET qtaPreModifica=" & Me.qtaPrecedente.ToString(System.Globalization.CultureInfo.InvariantCulture) & " where idComanda=" & Me.idComanda & " and riga=" & Me.idRiga, EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GlobalLocalDbConnection)

            ' The checkbox means "not printable", so its state is inverted before it is stored.
            setRigaStampabile(IIf(Me.chkRigaNonStampabile.Checked, False, True))

            ' Reached only when every step succeeded. An exception is logged and shown, and the
            ' form stays open with the flag unchanged.
            EasyPDA_Environment.EasyPDAGlobal.operazioneSuModifica = 0
            Me.Close()
        Catch ex As Exception
            _log.Error("Menuconferma_Click: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "Menuconferma_Click")
        End Try
    End Sub

    Private Sub MenuAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnnullaBtn.Click
        ' 1 tells the caller that the edit was cancelled; nothing is written.
        EasyPDA_Environment.EasyPDAGlobal.operazioneSuModifica = 1
        Me.Close()
    End Sub

    Private Sub frmModifica_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Hides the on-screen keyboard so it does not stay up after the form closes.
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtQta_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtQta.LostFocus
        AggiornaCaption()
    End Sub

    Private Sub txtPrezzo_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrezzo.LostFocus
        InputPanel1.Enabled = False
        AggiornaCaption()
    End Sub

    ''' <summary>
    ''' Selects the first entry that is numerically equal to val. If none matches, the selection is
    ''' left unchanged; a non-numeric entry throws, and the error is logged and shown.
    ''' </summary>
    Public Sub selezionaAliquotaIva(ByVal val As Double)
        Try

            For count As Integer = 0 To Me.ComboIva.Items.Count - 1

                If CDbl(Me.ComboIva.Items(count)) = val Then
                    Me.ComboIva.SelectedIndex = count
                    Me.ComboIva.ValueMember = CStr(val)
                    Exit Sub
                End If

            Next

        Catch ex As Exception
            _log.Error("selezionaAliquotaIva: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due_ReflectionUtils.GetReadableMessage(ex), "selezionaAliquotaIva")
        End Try
    End Sub

    Public Sub New()
        MyBase.New()

        'Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()

        ' With a second language active, both description boxes switch to EasyPDAGlobal.fontLingua
        ' but keep their size and style.
        If Not EasyPDAGlobal.idLinguaUtente = 0 Then
            Dim fontsize As Single = txtDescrizione.Font.Size
            Dim style As System.Drawing.FontStyle = txtDescrizione.Font.Style

            txtDescrizione.Font = New Font(EasyPDAGlobal.fontLingua, fontsize, style)

            fontsize = txtSecondaDescrizione.Font.Size
            style = txtSecondaDescrizione.Font.Style

            txtSecondaDescrizione.Font = New Font(EasyPDAGlobal.fontLingua, fontsize, style)

        End If

        '17/01/2011
        'Se non ho il permesso per scontare non faccio modificare il prezzo
        If Not Due_PermessiHandler.CanExecute(Due_Operazione.COMANDE_APPLICA_SCONTO) Then
            ' This gate disables the price and VAT controls outright, separately from the ReadOnly
            ' state set by initPrezzo.
            Me.txtPrezzo.Enabled = False
            Me.ComboIva.Enabled = False
        End If

        InizializzaTurniSeNecessario()
    End Sub

    ''' <summary>
    ''' The on-screen keyboard turns on when a description or the price takes focus, and off when
    ''' the combos or the checkbox take focus, when a text box loses focus, or when the form is
    ''' clicked.
    ''' </summary>
    Private Sub txtDescrizione_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescrizione.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtSecondaDescrizione_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSecondaDescrizione.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtDescrizione_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescrizione.LostFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub txtSecondaDescrizione_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSecondaDescrizione.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub txtPrezzo_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPrezzo.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub frmModifica_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        InputPanel1.Enabled = False
    End Sub

    Private Sub ComboIva_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboIva.GotFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub comboTurno_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboTurno.GotFocus
        InputPanel1.Enabled = False
    End Sub

    Private Sub chkRigaNonStampabile_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRigaNonStampabile.GotFocus
        InputPanel1.Enabled = False
    End Sub

End Class
