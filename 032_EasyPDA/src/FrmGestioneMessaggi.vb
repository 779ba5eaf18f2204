' Lets the user edit fifty predefined messages kept in the settings store under the keys
' Mess_Predefinito_0 to Mess_Predefinito_49. The combo lists them with a one-based "n)" prefix,
' and picking one copies its text into the text box. Saving writes the text box back to the key
' matching the selected index, then rebuilds the list.
Imports EasyPDA_Environment.EasyPDAGlobal
Imports EasyPDA_Settings
Imports Due.Windows.Forms.Due_FormUtils
Public Class frmGestioneMessaggi

    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(frmGestioneMessaggi))


#Region "Overrides"

    ''' <summary>
    ''' Full screen is re-applied each time the form is activated or clicked.
    ''' </summary>
    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        MakeWindowFullScreen(Me)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        MakeWindowFullScreen(Me)
    End Sub

#End Region
    Public Sub New()
        InitializeComponent()

        ' For a user language other than zero, only the font family changes to fontLingua; size
        ' and style are kept.
        If idLinguaUtente <> 0 Then
            ' Imposta il corretto font per le lingue diverse dall'inglese
            Dim sizefont As Single
            Dim stylefont As FontStyle

            sizefont = txtMessaggio.Font.Size
            stylefont = txtMessaggio.Font.Style
            txtMessaggio.Font = New Font(fontLingua, sizefont, stylefont)
            sizefont = comboMessaggi.Font.Size
            stylefont = comboMessaggi.Font.Style
            comboMessaggi.Font = New Font(fontLingua, sizefont, stylefont)
        End If

    End Sub

    Private Sub frmGestioneMessaggi_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            getMessaggiPredefiniti()
        Catch ex As Exception
            _log.Error("getMessaggiPredefiniti: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Sub


    Private Sub getMessaggiPredefiniti()
        ' Load dati combo messaggi
        Try
            comboMessaggi.Items.Clear()
            Dim y As Integer
            ' Display numbers run 1 to 50 while keys run 0 to 49. For example, y=0 gives "1)"
            ' followed by the value of Mess_Predefinito_0.
            For y = 0 To 49
                Dim str As String = (y + 1).ToString & ")" & SettingsHandler.Settings.GetString("Mess_Predefinito_" & y)
                comboMessaggi.Items.Add(str)
            Next
        Catch ex As Exception
            _log.Error("Impossibile caricare i messaggi predefiniti: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Sub

    Private Sub comboMessaggi_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboMessaggi.SelectedIndexChanged
        Try
            ' InStr is one-based and finds the first ")", which is the prefix's own. For "12)Hi"
            ' it returns 3, and Mid from 4 gives "Hi", so a ")" inside the message is kept.
            txtMessaggio.Text = Mid(comboMessaggi.Text, InStr(comboMessaggi.Text, ")") + 1)
            ' Enable inputPanel
            InputPanel1.Enabled = True
        Catch ex As Exception
            _log.Error("comboMessaggi_SelectedIndexChanged: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try

    End Sub

    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Try
            txtMessaggio.Text = ""
        Catch ex As Exception
            _log.Error("cmdClear_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub cmdSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSalva.Click
        Dim indexSelectedItem As Integer
        Try
            ' The list is filled in key order, so the combo index is the key suffix. With nothing
            ' selected the index is -1 and nothing is saved.
            indexSelectedItem = comboMessaggi.SelectedIndex
            If indexSelectedItem < 0 Then Exit Sub
            SettingsHandler.Settings.SetValue("Mess_Predefinito_" & indexSelectedItem, txtMessaggio.Text)
            txtMessaggio.Text = ""
            ' The list is rebuilt so the combo shows the saved text.
            getMessaggiPredefiniti()
        Catch ex As Exception
            _log.Error("cmdSalva_Click: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    Private Sub AnnullaBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AnnullaBtn.Click
        ' Closing here drops any unsaved text in the box.
        Me.Close()
    End Sub
End Class
