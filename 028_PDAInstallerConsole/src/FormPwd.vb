''' <summary>
''' Asks for the administrator password and reports through risultato whether it matched; Conferma
''' closes the form only on a match.
''' </summary>
Public Class FormPwd

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Stays False unless the typed text matched, so closing the window any other way also reports
    ''' False.
    ''' </summary>
    Private m_result As Boolean

    Public ReadOnly Property risultato() As Boolean
        Get
            Return m_result
        End Get
    End Property

    Private Sub cmdAnnulla_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnnulla.Click
        Try
            m_result = False
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdConferma_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConferma.Click
        Try
            ' The typed text must equal a fixed literal exactly, case included; a wrong entry
            ' leaves the form open for another try.
            If txtPassword.Text = "<ADMIN_PASSWORD>" Then
                m_result = True
                Me.Close()
            Else
                MsgBox("Password amministratore non valida.", MsgBoxStyle.OKOnly + MsgBoxStyle.Critical)
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
