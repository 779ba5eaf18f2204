' Runs the application as a state machine. Execute loops over Due_NavigationState values, opens
' the matching modal form through Due_NavigationHandler and then picks the next state from _state
' as it stands after the dialog returns. The public State property lets other code change that
' value. Between steps it forces a garbage collection, refreshes the memory figures, and disposes
' cached forms when free memory drops below a limit set for each state. MF must be assigned before
' Execute is called; the taskbar stays hidden from the start of Execute until the loop exits.
Imports Due.CF.Utils
Imports Due.Utils
Imports Due.Windows.Forms
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports System.Security.Permissions

Public MustInherit Class Due_NavigationWorkFlow

    '-----------------------------------------------------------------------------
    'Questo form gestisce la navigazione tra tutti gli sotoform dell'applicazione
    '-----------------------------------------------------------------------------

    Private Shared ReadOnly _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Due_NavigationWorkFlow))
    ''' <summary>
    ''' Starts at Login, but Execute overwrites it with its initialState argument.
    ''' </summary>
    Private Shared _state As Due_NavigationState = Due_NavigationState.Login
    Private Shared _mf As MainForm
    ''' <summary>
    ''' Memory figures in MB. Only UpdateMemoryStatus changes them, and it runs only through
    ''' FreeMemory, so between calls the values can be out of date.
    ''' </summary>
    Private Shared _memoriaTotaleMB As Integer
    Private Shared _memoriaOccupataMB As Integer
    Private Shared _memoriaOccupataPercMB As Integer
    Private Shared _memoriaLiberaMB As Integer
    Private Shared _memoriaLiberaPercMB As Integer

    Public Shared Property State() As Due_NavigationState
        Get
            Return _state
        End Get
        Set(ByVal value As Due_NavigationState)
            _state = value
        End Set
    End Property

    Public Shared Property MF() As MainForm
        Get
            Return _mf
        End Get
        Set(ByVal value As MainForm)
            _mf = value
        End Set
    End Property

    Public Shared Sub Execute(ByVal initialState As Due_NavigationState)
        ' The Login, SelezioneTavolo and Comanda states all call MF.Refresh after their dialogs
        ' close, so a main form is required.
        If MF Is Nothing Then Throw New InvalidOperationException("Cannot start without a valid main form")

        'Nasconde la taskbar
        _log.Info("Execute: Hiding the taskbar...")
        Due_TaskBarUtils.Hide()
        _log.Info("Execute: Taskbar hidden")

        _log.Info("Execute: initialState = " & initialState)
        _state = initialState

        Dim exitLoop As Boolean = False
        ' Each pass handles one state. The loop ends only in the Close state or an unknown state,
        ' because only those set exitLoop.
        Do While Not exitLoop
            _log.Info("Execute: State = " & State)
            Select Case _state
                ' Shows the splash, first disposing both cached forms if less than 5 MB is free.
                ' If the splash closes with the state still at Login, EnsureNoLoopCondition
                ' switches it to Close. An exception also sets Close, so an error in this step
                ' ends the application.
                Case Due_NavigationState.Login
                    Try
                        'Login
                        Due_NavigationHandler.DisposeSplashGUI()
                        MF.Refresh()
                        _log.Info("Execute: Opening splash GUI")
                        FreeMemory()
                        If _memoriaLiberaMB < 5 Then
                            Due_NavigationHandler.DisposeComandaGUI()
                            Due_NavigationHandler.DisposeSelezioneTavoloGUI()
                        End If
                        Due_NavigationHandler.OpenSplashGUI()
                        Due_NavigationHandler.DisposeSplashGUI()
                        FreeMemory()
                        MF.Refresh()
                        _log.Info("Execute: Closed splash GUI")

                        EnsureNoLoopCondition(Due_NavigationState.Login)
                    Catch ex As Exception
                        _log.Error(String.Format("Execute: State={0}; exception={1}", _state, ex.GetReadableMessage), ex)
                        MessageBox.Show("Errore inatteso durante l'apertura del software", "Execute")
                        'e in caso di problemi termina tutto
                        FreeMemory()
                        _state = Due_NavigationState.Close
                    End Try
            
                ' The next state is set to SelezioneTavolo before the time request, so both
                ' success and failure go on to table selection. For the same reason the
                ' EnsureNoLoopCondition checks in this branch never fire, since the state is no
                ' longer Login.
                Case Due_NavigationState.Synch
                    Try
                        _state = Due_NavigationState.SelezioneTavolo
                        'Sincronizzazione ora locale
                        _log.Info("Execute: Synchronizing local time...")
                        ' Sets the device clock from the server's time. If the server call throws,
                        ' the assignment never happens and control moves to the Catch.
                        OpenNETCF.WindowsCE.DateTimeHelper.LocalTime = _
                            Due_OrderManDAL.GetServerDateTime
                        _log.Info("Execute: Time is " & OpenNETCF.WindowsCE.DateTimeHelper.LocalTime)
                        FreeMemory()
                        EnsureNoLoopCondition(Due_NavigationState.Login)
                    Catch ex As Exception
                        _log.Error(String.Format("Execute: State={0}; exception={1}", _state, ex.GetReadableMessage), ex)
                        MessageBox.Show("Errore inatteso durante la sincronizzazione dell'ora corrente con il server", "Execute")
                        FreeMemory()
                        _state = Due_NavigationState.SelezioneTavolo
                        EnsureNoLoopCondition(Due_NavigationState.Login)
                    End Try

                ' Below 6 MB free, only the order form is dropped; the table form about to be
                ' shown is kept. If the dialog ends with the state set to Login, the loop closes.
                ' An exception instead sets Login without that check, so the next pass shows the
                ' splash again.
                Case Due_NavigationState.SelezioneTavolo
                    Try
                        _log.Info("Execute: Opening selezione tavolo GUI")
                        Due_NavigationHandler.DisposeSplashGUI()
                        'Libera un po' di memoria prima di iniziare 
                        'la procedura di caricamento dell'anagrafica
                        FreeMemory()
                        If _memoriaLiberaMB < 6 Then
                            Due_NavigationHandler.DisposeComandaGUI()
                        End If
                        'Carica l'anagrafica
                        Due_NavigationHandler.OpenSelezioneTavoloGUI()
                        FreeMemory()
                        MF.Refresh()
                        _log.Info("Execute: Closed selezione tavolo GUI")
                        EnsureNoLoopCondition(Due_NavigationState.Login)
                    Catch ex As Exception
                        _log.Error(String.Format("Execute: State={0}; exception={1}", _state, ex.GetReadableMessage), ex)
                        MessageBox.Show("Errore inatteso durante la gestione del tavolo", "Execute")
                        FreeMemory()
                        _state = Due_NavigationState.Login
                    End Try

                Case Due_NavigationState.Comanda
                    Try
                        _log.Info("Execute: Opening comanda GUI")
                        Due_NavigationHandler.DisposeSplashGUI()
                        FreeMemory()
                        ' Below 8 MB free, the table form is disposed to make room for the order
                        ' form; it is created again on the next SelezioneTavolo pass.
                        If _memoriaLiberaMB < 8 Then
                            Due_NavigationHandler.DisposeSelezioneTavoloGUI()
                        End If
                        Due_NavigationHandler.OpenComandaGui()
                        ' The count is refreshed only when the flow returns to table selection and
                        ' that form still exists, because RefreshCountComandeSospese would
                        ' otherwise create the form through the lazy property.
                        If _state = Due_NavigationState.SelezioneTavolo AndAlso Due_NavigationHandler.IsSelezioneTavoloGUIAllocated Then
                            'Ricarica il contatore comande sospese al primo piano
                            Due_NavigationHandler.RefreshCountComandeSospese()
                        End If
                        FreeMemory()
                        MF.Refresh()
                        _log.Info("Execute: Closed comanda GUI")

                        EnsureNoLoopCondition(Due_NavigationState.Login)
                    Catch ex As Exception
                        _log.Error(String.Format("Execute: State={0}; exception={1}", _state, ex.GetReadableMessage), ex)
                        MessageBox.Show("Errore inatteso durante la gestione della comanda", "Execute")
                        FreeMemory()
                        _state = Due_NavigationState.Login
                    End Try
                ' FreeAll runs here and again after the loop. The second call finds every form
                ' field already Nothing, so it only collects garbage and rereads memory.
                Case Due_NavigationState.Close
                    _log.Info("Execute: Closing...")
                    FreeAll()
                    exitLoop = True
                    _log.Info("Execute: Closing...")
                ' Any state not listed above also ends the loop, so an unexpected value closes the
                ' application instead of being retried.
                Case Else
                    _log.Info("Execute: Unhandled state. Closing...")
                    FreeAll()
                    exitLoop = True
            End Select
        Loop

        'Riabilita la taskbar
        _log.Info("Execute: Showing againg the taskbar...")
        Due_TaskBarUtils.Show()
        _log.Info("Execute: Taskbar shown")

        _log.Info("Execute: Exiting from workflow loop")
        FreeAll()
        _log.Info("Execute: END")
    End Sub

    Private Shared Sub FreeAll()
        Due_NavigationHandler.DisposeSplashGUI()
        Due_NavigationHandler.DisposeComandaGUI()
        Due_NavigationHandler.DisposeSelezioneTavoloGUI()
        FreeMemory()
    End Sub

    ''' <summary>
    ''' Collects garbage before measuring, so the figures read afterwards leave out objects that
    ''' were already unreachable, such as forms just disposed.
    ''' </summary>
    Public Shared Sub FreeMemory()
        GC.Collect()
        UpdateMemoryStatus()
    End Sub

    Public Shared ReadOnly Property MemoriaTotaleMB() As Integer
        Get
            Return _memoriaTotaleMB
        End Get
    End Property

    Public Shared ReadOnly Property MemoriaOccupataMB() As Integer
        Get
            Return _memoriaOccupataMB
        End Get
    End Property

    Public Shared ReadOnly Property MemoriaOccupataPercMB() As Integer
        Get
            Return _memoriaOccupataPercMB
        End Get
    End Property

    Public Shared ReadOnly Property MemoriaLiberaMB() As Integer
        Get
            Return _memoriaLiberaMB
        End Get
    End Property

    Public Shared ReadOnly Property MemoriaLiberaPercMB() As Integer
        Get
            Return _memoriaLiberaPercMB
        End Get
    End Property

    Private Shared Sub UpdateMemoryStatus()
        ' The five fields are passed to Due_MemoryUtils.GetMemoryInfoMB; this is the only place in
        ' the class that can change them.
        Due_MemoryUtils.GetMemoryInfoMB( _
            _memoriaTotaleMB, _
            _memoriaOccupataMB, _
            _memoriaOccupataPercMB, _
            _memoriaLiberaMB, _
            _memoriaLiberaPercMB)
    End Sub

    ''' <summary>
    ''' Compares the state left after a step with previousState. Every caller passes Login, so any
    ''' step that ends with the state at Login is treated as a loop and redirected to Close. For
    ''' example, a splash that closes without moving the state on ends the application.
    ''' </summary>
    Private Shared Sub EnsureNoLoopCondition(ByVal previousState As Due_NavigationState)
        'Vede se siamo nella medesima condizione --> possibile loop!
        If _state = previousState Then
            _log.Warn("Execute: Loop detected on " & _state & " state: closing...")
            _state = Due_NavigationState.Close
        End If
    End Sub

End Class
