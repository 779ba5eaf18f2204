' Entry point of the application. Main registers power-event handlers, writes a registry value,
' configures log4net and then runs MainForm modally until it closes. Both power handlers dispose
' the data layer's connections through DisposeConnections. Any exception that reaches Main is
' logged and shown, and log4net is shut down in the Finally on every exit path.
Imports Due.Sys
Imports Due.Windows.Forms
Imports Due.Utils
Imports Due.CF
Imports EasyPDA_SQL.Due.EasyPDA.Data
Imports OpenNETCF.WindowsCE
Imports log4net
Imports log4net.Config

Module ModWorkflow
    '-----------------------------------------------------------------------------
    'Il modulo principale
    '-----------------------------------------------------------------------------

    Private ReadOnly _log As ILog = LogManager.GetLogger(GetType(ModWorkflow))
    Public Dati As EasyPDA_Environment.EasyPDAGlobal
    Public datiLicenza As Microsoft.VisualBasic.Collection

    Private Sub NotifyPowerDown()
        _log.Info("NotifyPowerDown: START")

        DisposeConnections()

        _log.Info("NotifyPowerDown: END")
    End Sub

    Private Sub NotifyPowerUp()
        _log.Info("NotifyPowerUp: START")

        DisposeConnections()

        _log.Info("NotifyPowerUp: END")
    End Sub

    ''' <summary>
    ''' Errors are logged and not rethrown, so neither power-event handler can raise an exception
    ''' from here.
    ''' </summary>
    Private Sub DisposeConnections()
        Try
            _log.Info("DisposeConnections: START")

            Due_OrderManDAL.DisposeConnections()

            _log.Info("DisposeConnections: END")
        Catch ex As Exception
            _log.Error("DisposeConnections: Error disposing connections" & ex.GetReadableMessage, ex)
        End Try
    End Sub

    Public Sub Main()
        Try
            _log.Info("Startup")
            AddHandler PowerManagement.PowerDown, AddressOf NotifyPowerDown
            AddHandler PowerManagement.PowerUp, AddressOf NotifyPowerUp
            _log.Info("Setting registry...")
            ' Writes 1 to the entry 0000101a under the local-machine key
            ' Security\Policies\Policies before the main form opens.
            Due_RegistryUtils.SetLocalMachineValue("Security\Policies\Policies", "0000101a", 1)
            _log.Info("Registry modified")
            Dim deviceName As String = Due_MobileDeviceUtils.GetDeviceFullDescription
            _log.Info("device =" & deviceName)
            'Configura log 4net
            Dim processModule As System.Reflection.Module = System.Reflection.Assembly.GetExecutingAssembly.GetModules()(0)
            Dim logConfigPath As String = IO.Path.GetDirectoryName(processModule.FullyQualifiedName) & "\log4net.config"
            _log.Info("Log path =" & logConfigPath)
            If IO.File.Exists(logConfigPath) Then
                XmlConfigurator.Configure(New IO.FileInfo(logConfigPath))
            End If

            _log.Info("Opening main form...")
            ' Main blocks here for the whole session, and the Using disposes the form once its
            ' dialog closes.
            Using form As New MainForm
                form.ShowDialog()
            End Using

            _log.Info("Closed main form")

        Catch ex As Exception
            _log.Error("Main: " & ex.GetExtendedDescription, ex)
            MessageBox.Show(ex.GetReadableMessage)
        Finally
            _log.Info("Shutdown")
            ' Runs after both normal exit and an exception, so log4net's appenders are flushed and
            ' closed in either case.
            log4net.LogManager.Shutdown()
        End Try
    End Sub

End Module
