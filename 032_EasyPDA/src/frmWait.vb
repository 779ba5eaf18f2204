' Full-screen wait screen shown while a print or command request runs, driven by timers that hand
' off to each other. Timer animates the progress bar and polls EasyPDAGlobal.RispostaStampaVeloce.
' When that value becomes 1, TimerUscita shows EasyPDAGlobal.stringaErroreStampa and the OK
' button, then starts TimerChiusuraForm, which presses OK itself unless EasyPDAGlobal.erroreStampa
' is set. TimerUscitaForzata, armed at Load, is the timeout: it shows messaggioUscitaForzata and
' forces RispostaStampaVeloce to 1 so the same exit path runs. OK stores the outcome in Tag and
' closes the form.
Imports EasyPDA.EasyPDA_Environment
Imports Due.Windows.Forms

Public Class frmWait
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(frmWait))

    ''' <summary>
    ''' Current animation step, from 0 to 10; the bar shows passo times ten.
    ''' </summary>
    Private passo As Integer
    Private VersoDX As Boolean

    Protected Overrides Sub OnActivated(ByVal e As System.EventArgs)
        MyBase.OnActivated(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Public Sub InitWaitComando(ByVal descrizioneComando As String)
        ' Every handler starts with this guard: on a disposed form it calls
        ' Due_NavigationWorkFlow.FreeMemory and touches no control.
        If Me.IsDisposed Then
            Due_NavigationWorkFlow.FreeMemory()
            'Termino il procedimento
            Exit Sub
        End If
        Try
            Label1.Text = "Esecuzione comando in corso. Attendere..."
            Label2.Text = descrizioneComando
            Label3.Visible = False
            ' Replaces the print-timeout text set by the constructor, so a command that gets no
            ' answer reports a command error instead.
            messaggioUscitaForzata = "Errore durante l'esecuzione del comando"
        Catch ex As Exception
            _log.Error("InitWaitComando", ex)
        End Try
    End Sub

    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        If Me.IsDisposed Then
            Due_NavigationWorkFlow.FreeMemory()
            'Termino il procedimento
            Exit Sub
        End If
        Try
            If passo = 10 Then
                VersoDX = True
            End If
            ' Because passo runs 0 to 10, the bar shows 0, 10, ... 100 and then restarts at 0. At 500
            ' ms per tick, one sweep takes 5.5 s.
            ProgressBar.Value = passo * 10
            ' Incrementing after the assignment keeps the value within the 0 to 100 range set in
            ' Load: passo 10 gives 100, then passo wraps to 0 before the next tick.
            passo = passo + 1
            If passo = 11 Then
                passo = 0
            End If
            ' A value of 1 means the reply arrived or the timeout forced it; stopping the
            ' animation and the timeout here hands control to TimerUscita.
            If EasyPDAGlobal.RispostaStampaVeloce = 1 Then
                Timer.Enabled = False
                TimerUscita.Enabled = True
                TimerUscitaForzata.Enabled = False
            End If
        Catch ex As Exception
            _log.Error("Timer_Tick", ex)
        End Try
    End Sub


    Private Sub cmdok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.IsDisposed Then
            Due_NavigationWorkFlow.FreeMemory()
            'Termino il procedimento
            Exit Sub
        End If
        Try
            cmdOk.Enabled = False
            TimerUscitaForzata.Enabled = False
            ' Tag carries the result out of the form: No_OK when the global print-error flag is
            ' set, otherwise OK.
            If EasyPDAGlobal.erroreStampa Then
                Me.Tag = "No_OK"
            Else
                Me.Tag = "OK"
            End If
            Me.Close()
            Due_NavigationWorkFlow.FreeMemory()
        Catch ex As Exception
            _log.Error("cmdok_Click", ex)
        End Try
    End Sub

    Private Sub frmWait_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.IsDisposed Then
            Due_NavigationWorkFlow.FreeMemory()
            'Termino il procedimento
            Exit Sub
        End If
        Try
            cmdOk.Visible = False
            ProgressBar.Minimum = 0
            ProgressBar.Maximum = 100
            ' The timeout starts with the form, and every exit path disables it again.
            TimerUscitaForzata.Enabled = True
        Catch ex As Exception
            _log.Error("frmWait_Load", ex)
        End Try
    End Sub

    Private Sub TimerUscita_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUscita.Tick
        If Me.IsDisposed Then
            Due_NavigationWorkFlow.FreeMemory()
            'Termino il procedimento
            Exit Sub
        End If
        Try
            TimerUscita.Enabled = False
            ProgressBar.Value = 100
            Label1.Text = EasyPDAGlobal.stringaErroreStampa
            cmdOk.Visible = True
            ' Cleared after display so the next wait screen does not show a stale message.
            EasyPDAGlobal.stringaErroreStampa = ""
            TimerChiusuraForm.Enabled = True
            TimerUscitaForzata.Enabled = False

        Catch ex As Exception
            _log.Error("TimerUscita_Tick", ex)
        End Try
    End Sub

    Private Sub cmdok_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        If Me.IsDisposed Then
            Due_NavigationWorkFlow.FreeMemory()
            'Termino il procedimento
            Exit Sub
        End If
        Try
            cmdok_Click(sender, e)
        Catch ex As Exception
            _log.Error("cmdok_Click_1", ex)
        End Try
    End Sub

    Private Sub TimerChiusuraForm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerChiusuraForm.Tick
        If Me.IsDisposed Then
            Due_NavigationWorkFlow.FreeMemory()
            'Termino il procedimento
            Exit Sub
        End If
        Try
            TimerChiusuraForm.Enabled = False
            ' With a print error the form stays open until the user presses OK, so the message in
            ' Label1 can be read.
            If Not EasyPDAGlobal.erroreStampa Then
                cmdok_Click_1(sender, e)
            End If
        Catch ex As Exception
            _log.Error("TimerChiusuraForm_Tick", ex)
        End Try

    End Sub

    Dim messaggioUscitaForzata As String
    ''' <summary>
    ''' Label2 and Label3 get the caller's two texts. The timeout message defaults to the print
    ''' case, and InitWaitComando can replace it.
    ''' </summary>
    Sub New(ByVal salaTavolo As String, ByVal msg As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        messaggioUscitaForzata = "Errore durante la stampa. Il comando è stato inviato, ma il server non ha risposto in tempo utile."

        Label2.Text = salaTavolo
        Label3.Text = msg

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub TimerUscitaForzata_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerUscitaForzata.Tick
        If Me.IsDisposed Then
            Due_NavigationWorkFlow.FreeMemory()
            'Termino il procedimento
            Exit Sub
        End If
        Try
            ' Stopped before the modal message box so it cannot fire again while the box is open.
            TimerUscitaForzata.Enabled = False
            MsgBox(messaggioUscitaForzata, MsgBoxStyle.Critical)
            ' Acts as if a reply had arrived, so the next Timer tick runs the normal exit path.
            EasyPDAGlobal.RispostaStampaVeloce = 1
        Catch ex As Exception
            _log.Error("TimerUscitaForzata_Tick", ex)
        End Try
    End Sub
End Class
