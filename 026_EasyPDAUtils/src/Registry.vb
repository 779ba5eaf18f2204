Imports System.Runtime.InteropServices
Imports log4net

Public NotInheritable Class Registry

    ''' <summary>
    ''' The RootKey class lists the common registry root keys.
    ''' </summary>
    Public Enum RootKey As Integer
        ClassesRoot = &H80000000
        CurrentUser = &H80000001
        LocalMachine = &H80000002
        Users = &H80000003
        HKeyLocalMachine = LocalMachine
    End Enum

    Public Class WinApi
        <DllImport("coredll.dll")> _
        Public Shared Function RegOpenKeyEx( _
            ByVal hKey As Integer, _
            ByVal lpSubKey As String, _
            ByVal ulOptions As Integer, _
            ByVal samDesired As Integer, _
            ByRef phkResult As Integer) As Integer
        End Function

        <DllImport("coredll.dll")> _
        Public Shared Function RegCloseKey(ByVal hKey As Integer) As Integer

        End Function

        <DllImport("coredll.dll")> _
        Public Shared Function RegQueryValueEx( _
            ByVal hKey As Integer, _
            ByVal lpValueName As String, _
            ByVal lpReserved As Integer, _
            ByRef lpType As Integer, _
            ByVal lpData() As Byte, _
            ByRef lpcbData As Integer) As Integer
        End Function
    End Class

#Region "Membri della classe"
    Private Sub New()
    End Sub

    Private Shared _log As ILog = LogManager.GetLogger(GetType(Registry))
#End Region

#Region "Funzioni della classe"
    ''' <summary>
    ''' Reads the String value of the specified entry.
    ''' </summary>
    ''' <param name="rootKey">The root key.</param>
    ''' <param name="keyName">The key name.</param>
    ''' <param name="valueName">The value name.</param>
    ''' <returns></returns>
    Public Shared Function GetString(ByVal rootKey As RootKey, ByVal keyName As String, ByVal valueName As String) As String
        Try
            Dim value As String = ""
            Dim buffer() As Byte = GetValue(rootKey, keyName, valueName)
            If buffer IsNot Nothing Then
                value = System.Text.Encoding.Unicode.GetString(buffer, 0, buffer.Length).TrimEnd(ChrW(0))
            End If
            Return value
        Catch ex As Exception
            _log.Error("GetString: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Reads the int value of the specified entry.
    ''' </summary>
    ''' <param name="rootKey">The root key.</param>
    ''' <param name="keyName">The key name.</param>
    ''' <param name="valueName">The value name.</param>
    ''' <returns></returns>
    Public Shared Function GetInt(ByVal rootKey As RootKey, ByVal keyName As String, ByVal valueName As String) As Integer
        Try
            Dim value As Integer = 0
            Dim buffer() As Byte = GetValue(rootKey, keyName, valueName)
            If buffer IsNot Nothing Then
                value = BitConverter.ToInt32(buffer, 0)
            End If
            Return value
        Catch ex As Exception
            _log.Error("GetInt: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Reads the byte array.
    ''' </summary>
    ''' <param name="rootKey">The root key.</param>
    ''' <param name="KeyName">Name of the key.</param>
    ''' <param name="valueName">Name of the value.</param>
    ''' <returns></returns>
    Private Shared Function GetValue(ByVal rootKey As RootKey, ByVal keyName As String, ByVal valueName As String) As Byte()
        Dim buffer() As Byte = Nothing
        Dim hKey As Integer = 0

        Try
            If WinApi.RegOpenKeyEx(rootKey, keyName, 0, 0, hKey) = 0 Then
                Dim dataLength As Integer = 0
                Dim type As Integer
                WinApi.RegQueryValueEx(hKey, valueName, 0, type, Nothing, dataLength)

                If dataLength <> 0 Then
                    ReDim buffer(dataLength - 1)
                    WinApi.RegQueryValueEx(hKey, valueName, 0, type, buffer, dataLength)
                End If
            End If
        Finally
            If hKey <> 0 Then
                WinApi.RegCloseKey(hKey)
            End If
        End Try

        Return buffer
    End Function


#End Region

End Class
