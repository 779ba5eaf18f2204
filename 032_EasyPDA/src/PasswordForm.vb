' Full-screen password prompt whose caller reads PasswordResult after it closes. It closes on a
' correct entry or on cancel, and cancel clears the text so the result reads False.
Imports Due.CF.Components
Imports Due.Windows.Forms

Public Class PasswordForm

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        ' Restores full-screen each time the form comes back to the front.
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Public ReadOnly Property PasswordResult() As Boolean
        Get
            ' Exact, case-sensitive match against a fixed literal, recomputed from the current
            ' text on every read.
            Return "12345" = PwdTB.Text
        End Get
    End Property

    Private Sub Menuconferma_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConfermaBtn.Click
        If PasswordResult() = False Then
            ' The form stays open after a wrong entry, so the user can retry.
            MessageBox.Show("Password errata")
        Else
            Me.Close()
        End If
    End Sub

    Private Sub MenuAnnulla_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AnnullaBtn.Click
        ' Clearing first makes PasswordResult False for the caller after a cancel.
        Me.PwdTB.Text = String.Empty
        Me.Close()
    End Sub

    Private Sub PwdTB_GotFocus(sender As Object, e As System.EventArgs) Handles PwdTB.GotFocus
        ' The soft input panel shows only while the password box has focus.
        Me.InputPanel1.Enabled = True
    End Sub

    Private Sub PwdTB_LostFocus(sender As Object, e As System.EventArgs) Handles PwdTB.LostFocus
        Me.InputPanel1.Enabled = False
    End Sub
End Class
