'------------------------------------------------------------------------------
' The application framework's settings: the start form Startup, which hands the launch arguments on to
' StartupModule.Main. The program ends when its last form closes.
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My

    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.showReport90.Startup
        End Sub

        ' Mono's message loop shows the start form once more after its Load, which has disposed it already: the loop
        ' then goes on with the form the start opened, as it does when the start form closes.
        Protected Overrides Sub OnRun()
            Try
                MyBase.OnRun()
            Catch ex As Global.System.ObjectDisposedException When ex.ObjectName = GetType(Global.showReport90.Startup).FullName
                If Global.System.Windows.Forms.Application.OpenForms.Count = 0 Then Return
                Dim rest As New Global.System.Windows.Forms.ApplicationContext
                AddHandler Global.System.Windows.Forms.Application.OpenForms(0).FormClosed, Sub() rest.ExitThread()
                Global.System.Windows.Forms.Application.Run(rest)
            End Try
        End Sub
    End Class
End Namespace
