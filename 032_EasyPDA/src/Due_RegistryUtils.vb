Imports Due.Utils

''' <summary>
''' Writes values under HKEY_LOCAL_MACHINE of the device registry.
''' </summary>
Public NotInheritable Class Due_RegistryUtils

    Private Shared ReadOnly _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Due_RegistryUtils))

    Private Sub New()
    End Sub

    ''' <summary>
    ''' Sets valueName of the key keyName (created when missing) under HKEY_LOCAL_MACHINE.
    ''' A failure is only logged.
    ''' </summary>
    Public Shared Sub SetLocalMachineValue(ByVal keyName As String, ByVal valueName As String, ByVal value As Object)
        Try
            Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(keyName)
                key.SetValue(valueName, value)
            End Using
        Catch ex As Exception
            _log.Error("SetLocalMachineValue: " & Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

End Class
