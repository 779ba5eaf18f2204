''' <summary>
''' Main window that hosts the navigation workflow. Load only arms MainTimer. The first tick
''' disables the timer, hands this form to Due_NavigationWorkFlow and runs the workflow from the
''' Login state. When that call returns or throws, the form closes. Activation and clicks re-apply
''' full screen.
''' </summary>
Public Class MainForm
    Inherits System.Windows.Forms.Form

    Private _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(MainForm))

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Ensures the workflow runs at most once, even if MainTimer is re-enabled while Execute is
    ''' still running.
    ''' </summary>
    Private isLaunched As Boolean = False

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        isLaunched = False
        MainTimer.Enabled = True
    End Sub

    Private Sub MainTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MainTimer.Tick
        Try
            MainTimer.Enabled = False
            If Not isLaunched Then
                isLaunched = True
                'Lancio il menu principale
                _log.Info("Starting workflow...")
                Due_NavigationWorkFlow.MF = Me
                Due_NavigationWorkFlow.Execute(Due_NavigationState.Login)
                _log.Info("Exited from workflow")
                'Termino l'applicazione
                Me.Close()
            End If
        Catch ex As Exception
            ' A failure anywhere in the workflow is logged in full, shown to the user in readable
            ' form, and then ends the form the same way a normal exit does.
            _log.Error("MainTimer_Tick: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            MessageBox.Show(Due.Utils.Due_ReflectionUtils.GetReadableMessage(ex))
            Me.Close()
        End Try
    End Sub

    Protected Overrides Sub OnActivated(ByVal e As EventArgs)
        MyBase.OnActivated(e)
        Due.Windows.Forms.Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub

    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        MyBase.OnClick(e)
        Due.Windows.Forms.Due_FormUtils.MakeWindowFullScreen(Me)
    End Sub


End Class
