Imports System.Runtime.InteropServices
Imports log4net

Public Class PowerState
    Private Const POWER_NAME As Integer = &H1

    <DllImport("ipaqutil.dll")> _
    Public Shared Function iPAQSetWLANRadio(ByRef status As Integer) As Boolean

    End Function

    <DllImport("coredll.dll")> _
    Private Shared Function SetDevicePower( _
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef deviceId As String, _
        ByVal flags As Integer, _
        ByVal state As DevicePowerState) As Integer
    End Function

    <DllImport("coredll.dll")> _
    Private Shared Function DevicePowerNotify( _
        <MarshalAs(UnmanagedType.VBByRefStr)> ByRef deviceId As String, _
        ByVal state As DevicePowerState, _
        ByVal flags As Integer) As Integer
    End Function

    ''' <summary>
    ''' Accende/Spegne lo stato della rete wifi nel caso di WM6.5
    ''' </summary>
    ''' <param name="state"></param>
    ''' <remarks></remarks>
    Public Shared Sub SetRadioPowerStatus(ByVal state As DevicePowerState)
        Dim result As Integer
        Dim DeviceWifi As String = "{98C5250D-C29A-4985-AE5F-AFE5367E5006}\SWLD246L1"
        result = DevicePowerNotify(DeviceWifi, state, POWER_NAME)

        If result = 0 Then
            SetDevicePower(DeviceWifi, POWER_NAME, state)
        End If
    End Sub

    Enum DevicePowerState

        Unspecified = -1 ' Drop into the unspecified power state.
        FullPower = 0 ' Bring the device to the full power state.
        LowPower = 1 ' Bring the device to a low power state.
        Standby = 2 ' Bring the device to standby, a state  
        ' that allows the device to power down after  
        '  user-idle time.  
        Sleep = 3 ' Power down the device; user activity  
        ' (keyboard or pen) wakes the device up.  
        Off = 4 ' Completely power off the device; user 
        ' activity does not wake the device up.  


    End Enum

    Private Shared _log As ILog = LogManager.GetLogger(GetType(PowerState))

    ''' <summary>
    ''' Spegne lo stato della rete wifi nel caso di IPAQ
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub SpegniRadioIpaq()
        Try
            Dim res As Integer = 0
            If iPAQSetWLANRadio(res) = True Then
                _log.Info("SpegniRadioIpaq: " & "Success")
            Else
                _log.Warn("SpegniRadioIpaq: " & "Failed")
            End If

        Catch ex As Exception
            _log.Error("SpegniRadioIpaq: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

    ''' <summary>
    ''' Attiva lo stato della rete wifi nel caso di IPAQ
    ''' </summary>
    ''' <remarks></remarks>
    Public Shared Sub AttivaRadioIpaq()
        Try
            Dim res As Integer = 1
            If iPAQSetWLANRadio(res) = True Then
                _log.Info("AttivaRadioIpaq: " & "Success")
            Else
                _log.Warn("AttivaRadioIpaq: " & "Failed")
            End If

        Catch ex As Exception
            _log.Error("AttivaRadioIpaq: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Sub

End Class
