''' <summary>
''' Shows incoming messages of type SMS_TO_PDA from the remote database, either one message by id
''' (initMessaggio, mode 0) or every message addressed to the current user (initListaMessaggi, mode
''' 1), browsed with next and previous buttons. One init function must run before the form is used,
''' because it sets modVistaMessaggi, which later decides what closing and replying delete. In list
''' mode, the text, sender and id of each message sit in three parallel 1-based collections indexed
''' by cursoreMessaggi. Deleting or replying removes the same position from all three and returns
''' the view to the first message.
''' </summary>
Public Class FrmMessaggio_popUp

    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(FrmMessaggio_popUp))

    Dim m_idMessaggio As Integer
    ''' <summary>
    ''' Parallel to listaMittenti and listaIdMessaggi: position n in each describes the same
    ''' message, so every add and remove must touch all three at one position.
    ''' </summary>
    Dim listaMessaggi As Collection = New Collection
    Dim listaMittenti As Collection = New Collection
    Dim listaIdMessaggi As Collection = New Collection
    ''' <summary>
    ''' 1-based position of the shown message in the three collections, since Visual Basic
    ''' Collection indexes start at 1.
    ''' </summary>
    Dim cursoreMessaggi As Integer
    ''' <summary>
    ''' 0 after initMessaggio, 1 after initListaMessaggi; cmdChiudi_Click and cmdRispondi_Click
    ''' branch on it.
    ''' </summary>
    Dim modVistaMessaggi As Integer 'modalità su cui si apre la form

    Public Function initMessaggio(ByVal idMessaggio As Integer) As Boolean
        Try
            modVistaMessaggi = 0
            m_idMessaggio = idMessaggio

            ' Single mode shows only one message, so the delete and navigation buttons are hidden.
            cmdElimina.Visible = False
            cmdSuccessivo.Visible = False
            cmdPrecedente.Visible = False

            'recupero il messaggio dal database remoto
            Dim cn As SqlClient.SqlConnection = EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
            ' Only the first returned row is read; a null column leaves its text box unchanged,
            ' and no row leaves both unchanged.
            Using sqlda As New SqlClient.SqlDataAdapter("Select utenteMittente,testoMessaggio from PIZ_Messaggi where id=" & idMessaggio & " and tipoMessaggio='SMS_TO_PDA' order by DataOra asc", cn)
                Using ds As New DataSet
                    sqlda.Fill(ds, "Messaggi")
                    If ds.Tables("Messaggi").Rows.Count > 0 Then
                        If Not IsDBNull(ds.Tables("Messaggi").Rows(0).Item("utenteMittente")) Then
                            txtMittente.Text = ds.Tables("Messaggi").Rows(0).Item("utenteMittente")
                        End If
                        If Not IsDBNull(ds.Tables("Messaggi").Rows(0).Item("testoMessaggio")) Then
                            txtTesto.Text = ds.Tables("Messaggi").Rows(0).Item("testoMessaggio")
                        End If
                    End If
                End Using
            End Using

        Catch ex As Exception
            _log.Error("initMessaggio: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)

        MyBase.OnActivated(e)

        ' The form is put back into full-screen state each time it is activated, and again on each
        ' click in OnClick below.
        Due.Windows.Forms.Due_FormUtils.MakeWindowFullScreen(Me)

    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)

        MyBase.OnClick(e)

        Due.Windows.Forms.Due_FormUtils.MakeWindowFullScreen(Me)

    End Sub

    Public Function initListaMessaggi() As Boolean

        Try
            modVistaMessaggi = 1
            cmdElimina.Visible = True
            'recupero i messaggi arrivati dal database remoto
            Dim cn As SqlClient.SqlConnection = EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.GetNewOpenedRemoteServerConnection()
            Using sqlda As New SqlClient.SqlDataAdapter("Select utenteMittente,testoMessaggio,id from PIZ_Messaggi where tipoMessaggio='SMS_TO_PDA' and lower(utenteDestinatario)=@utenteDestinatario order by DataOra asc", cn)
                ' If() substitutes an empty string when nomeUtenteGlobal is Nothing, so the
                ' parameter always has a value; the query compares it with the lowercased
                ' recipient column.
                sqlda.SelectCommand.Parameters.Add("@utenteDestinatario", SqlDbType.NVarChar).Value = If(EasyPDA_Environment.EasyPDAGlobal.nomeUtenteGlobal, "")
                Using dsM As New DataSet
                    sqlda.Fill(dsM, "Messaggi")
                    If dsM.Tables("Messaggi").Rows.Count > 0 Then
                        For i As Integer = 0 To dsM.Tables("Messaggi").Rows.Count - 1
                            ' Rows with a null sender or null text are skipped entirely, including
                            ' their id, so the three collections keep the same length. For rows A,
                            ' B (null text) and C, the lists hold A and C at positions 1 and 2.
                            If Not IsDBNull(dsM.Tables("Messaggi").Rows(i).Item("utenteMittente")) And Not IsDBNull(dsM.Tables("Messaggi").Rows(i).Item("testoMessaggio")) Then
                                'imposto i messaggi in lista
                                listaMessaggi.Add(dsM.Tables("Messaggi").Rows(i).Item("testoMessaggio"))
                                listaMittenti.Add(dsM.Tables("Messaggi").Rows(i).Item("utenteMittente"))
                                listaIdMessaggi.Add(dsM.Tables("Messaggi").Rows(i).Item("id"))
                            End If
                        Next
                    End If
                End Using
            End Using
            'imposto visualizzazione text box
            txtMittente.Text = listaMittenti.Item(1)
            ' When no message qualifies, Item(1) throws; the catch only logs it, and the boxes and
            ' label keep their previous content.
            txtTesto.Text = listaMessaggi.Item(1)
            Label2.Text = "Nuovo messaggio (1 di " & listaMessaggi.Count & ")"
            ' The cursor starts on the first message, matching the "1 di N" label.
            cursoreMessaggi = 1

        Catch ex As Exception
            _log.Error("initListaMessaggi: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try


    End Function

    Private Sub cmdChiudi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChiudi.Click
        Try
            'cancello il messaggio dal database remoto
            If modVistaMessaggi = 0 Then
                ' Closing deletes the shown message only in single mode; in list mode, items are
                ' removed only through delete or reply.
                EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ExecuteRemoteNonQuery("Delete from PIZ_Messaggi where id=" & m_idMessaggio)
            End If

            Me.Close()

        Catch ex As Exception
            _log.Error("cmdChiudi_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MsgBox("Errore durante l'eliminazione del messaggio.", MsgBoxStyle.Information)
        End Try
    End Sub

    Private Sub cmdSuccessivo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSuccessivo.Click

        Try

            ' Advances only while a next item exists: with 3 messages and the cursor at 3, 3+1 <=
            ' 3 fails and the click does nothing.
            If cursoreMessaggi + 1 <= listaMessaggi.Count Then
                'avanzo il cursore
                cursoreMessaggi = cursoreMessaggi + 1
                'imposto visualizzazione text box
                txtMittente.Text = listaMittenti.Item(cursoreMessaggi)
                txtTesto.Text = listaMessaggi.Item(cursoreMessaggi)
                Label2.Text = "Nuovo messaggio (" & cursoreMessaggi & " di " & listaMessaggi.Count & ")"
            End If

        Catch ex As Exception
            _log.Error("cmdSuccessivo_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Sub

    Private Sub cmdPrecedente_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrecedente.Click

        Try

            ' Stops at position 1, the first item of the 1-based collections.
            If cursoreMessaggi - 1 >= 1 Then
                'arretro il cursore
                cursoreMessaggi = cursoreMessaggi - 1
                'imposto visualizzazione text box
                txtMittente.Text = listaMittenti.Item(cursoreMessaggi)
                txtTesto.Text = listaMessaggi.Item(cursoreMessaggi)
                Label2.Text = "Nuovo messaggio (" & cursoreMessaggi & " di " & listaMessaggi.Count & ")"
            End If

        Catch ex As Exception
            _log.Error("cmdPrecedente_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Sub

    Private Sub cmdElimina_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdElimina.Click

        Try
            'lo elimino dal database remoto
            EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ExecuteRemoteNonQuery("Delete from PIZ_Messaggi where id=" & listaIdMessaggi(cursoreMessaggi))
            ' Remove with an Integer argument removes by position, and later items shift down by
            ' one, so all three collections are trimmed at the same position to stay aligned. With
            ' 3 messages and the cursor at 2, item 3 becomes item 2 and the count becomes 2.
            listaMessaggi.Remove(cursoreMessaggi)
            listaMittenti.Remove(cursoreMessaggi)
            listaIdMessaggi.Remove(cursoreMessaggi)

            ' After a removal, the view returns to message 1 rather than to the neighbour of the
            ' deleted one.
            MostraPrimoMessaggio()

        Catch ex As Exception
            _log.Error("cmdElimina_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub MostraPrimoMessaggio()
        'vedo se ho almeno un messaggio e lo visualizzo
        If listaMessaggi.Count > 0 Then
            cursoreMessaggi = 1
            txtMittente.Text = listaMittenti(1)
            txtTesto.Text = listaMessaggi(1)
            'imposto visualizzazione text box
            Label2.Text = "Nuovo messaggio (1 di " & listaMessaggi.Count & ")"
        Else
            txtMittente.Text = ""
            txtTesto.Text = ""
            'imposto visualizzazione text box
            Label2.Text = "Nessun messaggio in lista"
        End If
    End Sub

    Private Sub cmdRispondi_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRispondi.Click
        Try
            'cancello il messaggio dal database remoto
            If modVistaMessaggi = 0 Then
                EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ExecuteRemoteNonQuery("Delete from PIZ_Messaggi where id=" & m_idMessaggio)
            Else
                ' The text boxes are refreshed only after the reply form closes, so txtMittente still
                ' holds the sender of the removed message. The reply form below relies on that.
                EasyPDA_SQL.Due.EasyPDA.Data.Due_OrderManDAL.ExecuteRemoteNonQuery("Delete from PIZ_Messaggi where id=" & listaIdMessaggi(cursoreMessaggi))
                listaMessaggi.Remove(cursoreMessaggi)
                listaMittenti.Remove(cursoreMessaggi)
                listaIdMessaggi.Remove(cursoreMessaggi)
            End If
            Try
                ' The popup is disabled while the reply dialog is open; the Finally block
                ' re-enables it even if the dialog throws.
                Me.Enabled = False
                Me.Refresh()
                ' The reply is addressed to whichever sender txtMittente shows at this point.
                Using nuovoMessaggio As New FrmNuovoMessaggio(txtMittente.Text, -1, Nothing, -1, Nothing)
                    nuovoMessaggio.ShowDialog()
                End Using
            Finally
                Me.Enabled = True
                If modVistaMessaggi <> 0 Then
                    ' In list mode, the view is rebuilt after the reply, showing the first
                    ' remaining message or the empty-list state.
                    MostraPrimoMessaggio()
                End If
                Me.Refresh()
            End Try
        Catch ex As Exception
            _log.Error("cmdRispondi_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If EasyPDA_Environment.EasyPDAGlobal.idLinguaUtente <> Nothing Then
            Dim fontSize As Single = Me.txtTesto.Font.Size
            Dim stileFont As FontStyle = Me.txtTesto.Font.Style
            Me.txtTesto.Font = New Drawing.Font(EasyPDA_Environment.EasyPDAGlobal.fontLingua, fontSize, stileFont)
        End If

    End Sub

End Class
