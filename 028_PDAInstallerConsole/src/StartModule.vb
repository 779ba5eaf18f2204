Public Module StartModule

    ' Avvio della console: password di amministratore, poi l'elenco dei dispositivi configurati.
    Sub Main()
        Dim pwd As New FormPwd
        pwd.ShowDialog()
        If Not pwd.risultato Then Exit Sub

        Application.Run(New FormConfigurazioneDispositivi)
    End Sub

End Module
