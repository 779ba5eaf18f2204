' Recreates an empty log file next to the executable and writes the first twelve command-line
' arguments into it, one per line, followed by a fixed marker line. It then hands the twelve-slot
' array to StartupModule.Main and disposes the form when Main returns.
Imports System.IO
Public Class Startup

    Private Sub Startup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        If IO.File.Exists(Application.ExecutablePath & ".log") Then IO.File.Delete(Application.ExecutablePath & ".log")
        IO.File.Create(Application.ExecutablePath & ".log").Close()

        Dim s As String = ""
        ' Twelve slots, indices 0 to 11; arguments beyond the twelfth are dropped, and slots with
        ' no argument stay Nothing.
        Dim cmdArgs(11) As String
        For i As Integer = 0 To My.Application.CommandLineArgs.Count - 1
            If i <= 11 Then
                s = s & My.Application.CommandLineArgs.Item(i) & Environment.NewLine
                Console.WriteLine(String.Format("{0} - {1}", i, My.Application.CommandLineArgs.Item(i)))
                cmdArgs(i) = My.Application.CommandLineArgs.Item(i)
            End If
        Next
        s = s & "AVVIATO"

        System.IO.File.WriteAllText(Application.ExecutablePath & ".log", s)

        StartupModule.Main(cmdArgs)
        Me.Dispose(True)

    End Sub
End Class
