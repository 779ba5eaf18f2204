' Lets the user write a text message on a handheld device and send it either to another user or to
' a server printer, chosen by the tab that is selected. The constructor fills the recipient list
' from the local database. It then asks the server for its printers by posting a GETPRT message
' and polling piz_Messaggi for the LISTPRT reply row, and finally loads up to fifty predefined
' messages from the settings. The send handler checks the active tab, pings the server, and posts
' an SMS_TO_PDA or SMSCUCINA message through Due_OrderManDAL. _nomiStampanti and _idStampanti are
' parallel arrays: index k pairs a printer name with its id.
Imports Due.Utils
Imports Due.Windows.Forms
Imports Due.EasyPDA.Data
Imports Due.EasyPDA.Environment
Imports log4net
Imports Due.EasyPDA.BO

Public Class FrmNuovoMessaggio


#Region "Declarations"
    Private Shared _log As ILog = LogManager.GetLogger(GetType(FrmNuovoMessaggio))
#End Region

    Private _uscitaBloccata As Boolean
    Private _nomiStampanti As String()
    ''' <summary>
    ''' Printer ids split from the server reply, kept in the same order as _nomiStampanti so that
    ''' GetID can map a name to its id by index.
    ''' </summary>
    Private _idStampanti As String()
    Private _idComanda As Integer
    Private _idRegole As String()
    Private _messaggioStampaReceived As Boolean
    Private _closingForm As Boolean

    '#### TEST PRINT

    Private _arrayStampanti(10) As String
    Private _label(10) As String
    Private _risultato As String

#Region "Form methods"

    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click

        Try
            ' Disabling the input panel hides the on-screen keyboard before the form closes.
            InputPanel.Enabled = False
            Me.Close()

        Catch ex As Exception
            _log.Error("cmdAnnulla_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try


    End Sub

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)

        ' Full screen is applied again on every activation and click, so the form returns to full
        ' screen after another window has covered it.
        Call Due_FormUtils.MakeWindowFullScreen(Me)

    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)

        Call Due_FormUtils.MakeWindowFullScreen(Me)

    End Sub


    Private Sub PopolaComboDestinatari(ByVal nomeDestinatario_default As String)

        ' Users whose id is 0 are excluded, and names come sorted ascending; rows with a null Nome
        ' are skipped below.
        Using adp As New SqlServerCe.SqlCeDataAdapter("Select Nome from tabUtenti where idutente<>0 order by nome asc", Due_OrderManDAL.GlobalLocalDbConnection)
            Using ds As New DataSet
                adp.Fill(ds, "Utenti")

                comboDestinatari.Items.Clear()
                For i As Integer = 0 To ds.Tables("Utenti").Rows.Count - 1
                    If Not IsDBNull(ds.Tables("Utenti").Rows(i).Item("Nome")) Then
                        comboDestinatari.Items.Add(ds.Tables("Utenti").Rows(i).Item("Nome"))
                    End If
                Next i

            End Using
        End Using

        ' The default recipient is applied only when it has content; otherwise the combo keeps
        ' whatever text it has after being refilled.
        If Due_StringUtils.HasContent(nomeDestinatario_default) Then
            comboDestinatari.Text = nomeDestinatario_default
        End If
        comboDestinatari.Focus()

    End Sub


    Private Sub cmdInviaMessaggio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInviaMessaggio.Click

        Try

            ' Tab index 1 holds the recipient combo, and any other tab means the printer path, so
            ' each branch validates only the control its path uses.
            If TabControl1.SelectedIndex = 1 Then

                If comboDestinatari.Text = "" Then
                    MsgBox("Selezionare un destinatario.", MsgBoxStyle.Information)
                    Exit Sub
                End If

            Else

                If prt1.SelectedIndex = -1 Then
                    MsgBox("Seleziona una stampante", MsgBoxStyle.OkOnly)
                    _uscitaBloccata = True
                    Exit Sub
                End If

            End If

            '##### CONTROLLO MESSAGGIO
            If Trim(Me.txtMessaggio.Text) = "" Then
                MsgBox("Inserire un messaggio valido.", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' The ping happens before the button is disabled, so an unreachable server leaves the
            ' button usable for a retry.
            If Not Due_NetUtils.PingServer("cmdInviaMessaggio_Click", True) Then Exit Sub
            ' Disabled to block a second send while the request runs; the catch block enables it
            ' again if the send fails.
            cmdInviaMessaggio.Enabled = False

            Dim conn As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection
            If TabControl1.SelectedIndex = 1 Then
                Due_OrderManDAL.SendMessageToServer(Nothing, conn, _idTavolo, _IdSala, "SMS_TO_PDA", Me.txtMessaggio.Text, "", "", EasyPDAGlobal.NomePalmare, Me.comboDestinatari.Text, "", "", "", False)
            Else
                ' The printer path passes the text twice, as the message and as MESSAGGIO1.
                Due_OrderManDAL.SendMessageToServer(Nothing, conn, _idTavolo, _IdSala, "SMSCUCINA", Me.txtMessaggio.Text, Me.txtMessaggio.Text, "", EasyPDAGlobal.NomePalmare, "", "", "", GetID(Me.prt1.Text), False)
            End If

            InputPanel.Enabled = False
            Me.Close()
            cmdInviaMessaggio.Enabled = True

        Catch ex As Exception
            _log.Error("cmdInviaMessaggio_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            cmdInviaMessaggio.Enabled = True
            MessageBox.Show(Due.Utils.Due_ReflectionUtils.GetReadableMessage(ex), "Errore")
        End Try

    End Sub

#End Region

#Region "Initialization"

    Public Sub New(ByVal nomeDestinatario As String, ByVal idSala As Integer, ByVal salaDescr As String, ByVal idTavolo As Integer, ByVal tavoloDescr As String)

        ' Guards against construction on a form that has already been disposed.
        If Me.IsDisposed Then Exit Sub

        Call InitializeComponent()

        _IdSala = idSala
        _Sala = salaDescr

        _idTavolo = idTavolo
        _Tavolo = tavoloDescr

        'Impostazione tipo e dimensione font in base a lingua scelta
        If EasyPDAGlobal.idLinguaUtente <> 0 Then
            Dim sizeFont As Single = Me.txtMessaggio.Font.Size
            Dim style As FontStyle = Me.txtMessaggio.Font.Style
            Me.txtMessaggio.Font = New Font(EasyPDAGlobal.fontLingua, sizeFont, style)

            sizeFont = Me.CboMessaggi.Font.Size
            style = Me.CboMessaggi.Font.Style
            Me.CboMessaggi.Font = New Font(EasyPDAGlobal.fontLingua, sizeFont, style)
        End If


        Me.PopolaComboDestinatari(nomeDestinatario)
        Call Me.RecuperaListaStampantiServer()

        ' RecuperaListaStampantiServer closes the form when no printer list arrives, so
        ' construction stops here instead of touching a disposed form.
        If Me.IsDisposed Then Exit Sub

        Me.TabControl1.SelectedIndex = 1
        Me.txtMessaggio.Focus()

    End Sub

    Private Sub getListaMessaggi()

        Dim Stringa As String
        CboMessaggi.Items.Clear()

        ' Reads the keys Mess_Predefinito_0 to Mess_Predefinito_49 and skips empty ones, so at
        ' most 50 entries are listed.
        For i As Integer = 0 To 49
            Stringa = SettingsHandler.Settings.GetString("Mess_Predefinito_" & i)
            If Due_StringUtils.HasContent(Stringa) Then
                Me.CboMessaggi.Items.Add(Stringa)
            End If
        Next

    End Sub

#End Region

#Region "Stampa"

    Private Sub RecuperaListaStampantiServer()

        _maxLoop = 0
        ' Used as a flag: 0 means no reply yet, and it becomes 1 once the LISTPRT row is read.
        EasyPDAGlobal.RispostaStampaVeloce = 0
        Me.Text = "SMS a " & Me._Tavolo & " - " & Me._Sala

        Dim conn As SqlClient.SqlConnection = Due_OrderManDAL.GetNewOpenedRemoteServerConnection
        ' The value returned for the GETPRT request is kept as the id that the reply row must
        ' carry.
        Me._currentIndexStampa = Due_OrderManDAL.SendMessageToServer(Nothing, conn, -1, -1, "GETPRT", "", "", "", EasyPDAGlobal.NomePalmare, "", "", "", "", False)

        System.Windows.Forms.Application.DoEvents()

        Dim i As Integer = 0
        Dim keepTrying As Boolean = True

        ' The reply is matched on both the request id and TipoMessaggio='LISTPRT', so other rows
        ' with that id are ignored.
        Using sqlCommand As New SqlClient.SqlCommand("Select top(1) idStampanti,NomiStampanti from piz_Messaggi where id=" & Me._currentIndexStampa & " AND TipoMessaggio='LISTPRT'", conn)
            While keepTrying

                Using reader As SqlClient.SqlDataReader = sqlCommand.ExecuteReader
                    If reader.Read() Then

                        Me._listaIDStampanti = Due_StringUtils.ToString(reader, "idStampanti", Nothing)
                        Me._listaDESCRStampanti = Due_StringUtils.ToString(reader, "NomiStampanti", Nothing)
                        EasyPDAGlobal.RispostaStampaVeloce = 1
                        keepTrying = False
                    End If
                End Using

                ' Every failed read waits one second and counts up; the loop stops when i reaches
                ' 11, so at most 11 reads are made over roughly 11 seconds.
                If keepTrying Then
                    System.Windows.Forms.Application.DoEvents()
                    System.Threading.Thread.Sleep(1000)
                    System.Windows.Forms.Application.DoEvents()
                    i += 1

                    If i > 10 Then
                        keepTrying = False
                    End If
                End If

            End While
        End Using

        ' With no reply, the user is told, the form closes and nothing is loaded.
        If EasyPDAGlobal.RispostaStampaVeloce = 0 Then
            System.Windows.Forms.MessageBox.Show("Impossibile recuperare la lista delle stampanti")
            Me.Close()
            Exit Sub
        End If

        ' Printer names arrive as one '#'-separated string.
        Me._nomiStampanti = Me._listaDESCRStampanti.Split(New Char() {"#"c})
        Dim firstElement As String

        If UBound(_nomiStampanti) > 0 Then
            firstElement = Me._nomiStampanti(0)
        End If

        Me._idStampanti = Me._listaIDStampanti.Split(New Char() {"#"c})

        ' The loop stops one short of the last element, so with a trailing '#' the empty final
        ' piece is dropped: "A#B#" splits into {"A","B",""}, UBound is 2 and only A and B are
        ' added. The bound comes from the id array, so both lists must have the same count.
        For k As Integer = 0 To UBound(Me._idStampanti) - 1
            prt1.Items.Add(Me._nomiStampanti(k))
        Next

        EasyPDAGlobal.RispostaStampaVeloce = 0
        ' The reply row is deleted once it has been read, so later requests do not find it.
        Due_OrderManDAL.ExecuteRemoteNonQuery("delete from piz_Messaggi where id=" & Me._currentIndexStampa)
        getListaMessaggi()

    End Sub

    Private _listaIDStampanti As String
    Private _listaDESCRStampanti As String
    Private _listaIDRegole As String
    Private _listaDescrCDP As String
    Private _maxLoop As Integer
    Private _currentIndexStampa As Integer
    Private _currentIndexLaunchStampa As Integer

    ''' <summary>
    ''' Linear search with the same bound as the combo fill, returning the id at the matching index,
    ''' or "" when no name matches.
    ''' </summary>
    Private Function GetID(ByVal NomeStampante As String) As String

        For i As Integer = 0 To UBound(Me._nomiStampanti) - 1
            If NomeStampante = _nomiStampanti(i) Then
                Return Me._idStampanti(i)
            End If
        Next
        Return ""
    End Function

#End Region

    Private _idTavolo As Integer
    Private _IdSala As Integer
    Private _Sala As String
    Private _Tavolo As String

    Private Sub GestisciBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GestisciBTN.Click
        Try

            ' Opens the dialog that manages predefined messages; the list is reloaded afterwards
            ' so any changes made there show up.
            Using m As New frmGestioneMessaggi()
                m.ShowDialog()

            End Using

            getListaMessaggi()

        Catch ex As Exception
            _log.Error("GestisciBTN_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due.Utils.Due_ReflectionUtils.GetReadableMessage(ex), "Errore")
        End Try
    End Sub

    Private Sub txtMessaggio_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMessaggio.GotFocus
        ' The on-screen keyboard is shown only while the message box has focus and is hidden again
        ' when it loses focus.
        InputPanel.Enabled = True
    End Sub

    Private Sub txtMessaggio_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMessaggio.LostFocus
        InputPanel.Enabled = False
    End Sub

    Private Sub cmdInserisciMessaggioPredefinito_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdInserisciMessaggioPredefinito.Click
        Try
            ' Appends the selected predefined text to the existing message with no separator, so
            ' several entries can be chained.
            Me.txtMessaggio.Text = Me.txtMessaggio.Text & Me.CboMessaggi.Text

        Catch ex As Exception
            _log.Error("cmdInserisciMessaggioPredefinito_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due.Utils.Due_ReflectionUtils.GetReadableMessage(ex), "Errore")
        End Try
    End Sub

End Class
