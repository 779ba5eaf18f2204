' Keeps one shared instance each of the splash, table-selection and order forms. Each is created
' on first use through its private property and released by its matching Dispose method, which
' also sets the field to Nothing so the next access builds a fresh form. Each Open method shows
' its form modally and returns only when that form closes. The room id, table id and
' server-recovery flag are shared values that callers set before OpenComandaGui, which copies them
' into the order form.
Imports Due.Sys
Imports Due.CF.Utils
Imports System.Security.Permissions
Imports EasyPDA_SQL.Due.EasyPDA.Data

Public MustInherit Class Due_NavigationHandler

    '-----------------------------------------------------------------------------
    'Questo form gestisce la navigazione tra tutti gli sotoform dell'applicazione
    '-----------------------------------------------------------------------------

    Private Shared ReadOnly _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Due_NavigationHandler))
    ''' <summary>
    ''' Backing fields for the lazily built forms. Nothing means not allocated;
    ''' IsSelezioneTavoloGUIAllocated and the Dispose methods test these fields directly, so they
    ''' never cause a form to be created.
    ''' </summary>
    Private Shared _lazyComandaGUI As FormComanda
    Private Shared _lazyFrmSelezioneTavoloGUI As frmSelezioneTavolo
    Private Shared _lazySplashGUI As splash
    Private Shared _idSala As Integer
    Private Shared _idTavolo As Integer
    Private Shared _recuperaInformazioniServer As Boolean

    ''' <summary>
    ''' The getter creates the form on the first read and returns that same instance on every later
    ''' read, until DisposeSplashGUI clears the field.
    ''' </summary>
    Private Shared ReadOnly Property SplashGUI() As splash
        Get
            If _lazySplashGUI Is Nothing Then
                _log.Info("Main: allocating splash...")
                _lazySplashGUI = New splash
                _log.Info("Main: allocated splash")
            End If
            Return _lazySplashGUI
        End Get
    End Property

    Private Shared ReadOnly Property ComandaGUI() As FormComanda
        Get
            If _lazyComandaGUI Is Nothing Then
                _log.Info("Main: allocating comanda gui...")
                _lazyComandaGUI = New FormComanda
                _log.Info("Main: allocated comanda gui")
            End If
            Return _lazyComandaGUI
        End Get
    End Property

    Private Shared ReadOnly Property SelezioneTavoloGUI() As frmSelezioneTavolo
        Get
            If _lazyFrmSelezioneTavoloGUI Is Nothing Then
                _log.Debug("Main: Allocating selezione tavolo gui...")
                _lazyFrmSelezioneTavoloGUI = New frmSelezioneTavolo
                _log.Debug("Main: Allocated selezione tavolo gui")
            End If
            Return _lazyFrmSelezioneTavoloGUI
        End Get
    End Property

    Public Shared Property IdSala() As Integer
        Get
            Return _idSala
        End Get
        Set(ByVal value As Integer)
            _idSala = value
        End Set
    End Property

    Public Shared Property IdTavolo() As Integer
        Get
            Return _idTavolo
        End Get
        Set(ByVal value As Integer)
            _idTavolo = value
        End Set
    End Property

    Public Shared Property RecuperaInformazioniServer() As Boolean
        Get
            Return _recuperaInformazioniServer
        End Get
        Set(ByVal value As Boolean)
            _recuperaInformazioniServer = value
        End Set
    End Property

    ''' <summary>
    ''' Prepares the shared order form for the selected room and table, then blocks in ShowDialog.
    ''' IdSala and IdTavolo must already hold the target ids, because they are copied here and also
    ''' used to look up the display name. All of these settings are made before Initialize runs, so
    ''' Initialize sees the cleared text, the default shift, the enabled quantity buttons and the
    ''' Modifica flag.
    ''' </summary>
    Public Shared Sub OpenComandaGui()
        _log.Info("Opening comanda GUI...")
        ComandaGUI.IdSala = IdSala
        ComandaGUI.IdTavolo = IdTavolo
        'Azzera la griglia di visualizzazione
        ComandaGUI.txtVisoreBold.Text = String.Empty
        'Assegna il turno corrente
        ComandaGUI.SetTurnoCorrenteDefault()
        'Abilita il tasto di incremento della quantità
        ComandaGUI.EnableIncreaseButton(True)
        'Abilita il tasto di decremento della quantità
        ComandaGUI.EnableDecreaseButton(True)
        ComandaGUI.NomeSala = Due_OrderManDAL.GetDescrizioneSalaTavolo(IdSala, IdTavolo)
        ' Modifica takes the current value of RecuperaInformazioniServer, so that flag must be set
        ' before this method is called.
        If RecuperaInformazioniServer Then
            ComandaGUI.Modifica = True
        Else
            ComandaGUI.Modifica = False
        End If
        ComandaGUI.Initialize()
        _log.Info("Initialized")
        ' The form is kept after the dialog closes, not disposed, so the next call reuses it
        ' unless DisposeComandaGUI runs first.
        ComandaGUI.ShowDialog()
        _log.Info("Closed comanda GUI")
    End Sub

    Public Shared Sub DisposeComandaGUI()
        If _lazyComandaGUI IsNot Nothing Then
            _log.Info("Disposing comanda GUI...")
            _lazyComandaGUI.Dispose()
            _lazyComandaGUI = Nothing
            _log.Info("Disposed comanda GUI")
        End If
    End Sub

    Public Shared Sub OpenSelezioneTavoloGUI()
        _log.Info("Opening selezione tavolo GUI...")
        SelezioneTavoloGUI.ShowDialog()
        _log.Info("Closed selezione tavolo GUI")
    End Sub

    Public Shared Function IsSelezioneTavoloGUIAllocated() As Boolean
        Return _lazyFrmSelezioneTavoloGUI IsNot Nothing
    End Function

    ''' <summary>
    ''' Reading SelezioneTavoloGUI creates the form if it is missing. Callers that only want to
    ''' refresh an existing form should check IsSelezioneTavoloGUIAllocated first, as the workflow
    ''' loop does.
    ''' </summary>
    Public Shared Sub RefreshCountComandeSospese()
        _log.Info("RefreshCountComandeSospese: START...")
        SelezioneTavoloGUI.RefreshCountComandeSospese()
        _log.Info("RefreshCountComandeSospese: END")
    End Sub

    Public Shared Sub DisposeSelezioneTavoloGUI()
        If _lazyFrmSelezioneTavoloGUI IsNot Nothing Then
            _log.Info("Disposing selezione tavolo GUI...")
            _lazyFrmSelezioneTavoloGUI.Dispose()
            _lazyFrmSelezioneTavoloGUI = Nothing
            _log.Info("Disposed selezione tavolo GUI...")
        End If
    End Sub

    Public Shared Sub OpenSplashGUI()
        _log.Info("Opening splash GUI")
        SplashGUI.ShowDialog()
        _log.Info("Closed splash GUI")
    End Sub

    Public Shared Sub DisposeSplashGUI()
        If _lazySplashGUI IsNot Nothing Then
            _log.Info("Disposing splash GUI...")
            _lazySplashGUI.Dispose()
            _lazySplashGUI = Nothing
            _log.Info("Disposed splash GUI...")
        End If
    End Sub

    ''' <summary>
    ''' Like RefreshCountComandeSospese, this goes through the lazy property and creates the form if
    ''' none exists.
    ''' </summary>
    Public Shared Sub SelezioneTavoloGUIEnableTimer(ByVal isEnabled As Boolean)
        _log.Info("SelezioneTavoloGUIEnableTimer = " & isEnabled)
        SelezioneTavoloGUI.EnableTimer(isEnabled)
    End Sub

End Class
