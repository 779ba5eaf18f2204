''' <summary>
''' Screen saver of the room/table screen: a full black screen that locks the device until it is
''' touched or a key is pressed.
''' </summary>
Public Class formScreenSaver
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Me.BackColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.KeyPreview = True
        Me.Text = "formScreenSaver"
    End Sub

    Private Sub formScreenSaver_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    Private Sub formScreenSaver_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Me.Close()
    End Sub

End Class
