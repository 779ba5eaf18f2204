' The handheld app's settings library EasyPDA_Settings (missing from the repository): the device's settings, one
' value per key, kept in the file Settings.xml beside the program. A key that was never set reads as an empty
' string (GetString), 0 (GetInt) or False (GetBool); SetValue writes the file at once.
Imports log4net

Public NotInheritable Class SettingsHandler

    Public Const SettingsFileName As String = "Settings.xml"

    Private Shared _log As ILog = LogManager.GetLogger(GetType(SettingsHandler))
    Private Shared _settings As SettingsHandler
    Private Shared ReadOnly _lock As New Object

    Private ReadOnly _filePath As String
    Private ReadOnly _values As New Dictionary(Of String, String)

    Private Sub New(ByVal filePath As String)
        _filePath = filePath
        If File.Exists(_filePath) Then
            Dim doc As New XmlDocument
            doc.Load(_filePath)
            For Each node As XmlElement In doc.DocumentElement.SelectNodes("setting")
                _values(node.GetAttribute("name")) = node.GetAttribute("value")
            Next
        Else
            _log.Warn("Settings file " & _filePath & " not found: every setting starts empty")
        End If
    End Sub

    ''' <summary>
    ''' The settings of this program, read from Settings.xml in the program's folder on first use.
    ''' </summary>
    Public Shared ReadOnly Property Settings() As SettingsHandler
        Get
            SyncLock _lock
                If _settings Is Nothing Then
                    _settings = New SettingsHandler(Path.Combine(Path.GetDirectoryName(GetType(SettingsHandler).Assembly.Location), SettingsFileName))
                End If
                Return _settings
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' The file the settings are kept in.
    ''' </summary>
    Public ReadOnly Property FilePath() As String
        Get
            Return _filePath
        End Get
    End Property

    Public Function GetString(ByVal key As String) As String
        SyncLock _lock
            Dim value As String = Nothing
            If _values.TryGetValue(key, value) Then Return value
            Return String.Empty
        End SyncLock
    End Function

    ''' <summary>
    ''' The value as a whole number; 0 when it is empty or not a number.
    ''' </summary>
    Public Function GetInt(ByVal key As String) As Integer
        Dim value As Integer
        If Integer.TryParse(GetString(key).Trim(), value) Then Return value
        Return 0
    End Function

    ''' <summary>
    ''' True for "1" (as the options screens write it) or "True".
    ''' </summary>
    Public Function GetBool(ByVal key As String) As Boolean
        Dim value As String = GetString(key).Trim()
        Return value = "1" OrElse String.Equals(value, Boolean.TrueString, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Stores the value and writes the settings file.
    ''' </summary>
    Public Sub SetValue(ByVal key As String, ByVal value As Object)
        SyncLock _lock
            _values(key) = If(value Is Nothing, String.Empty, Convert.ToString(value))
            Save()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Copies the settings file to Settings.xml.bak beside it, replacing an older copy.
    ''' </summary>
    Public Sub creaBackup_Settings()
        SyncLock _lock
            If Not File.Exists(_filePath) Then Save()
            File.Copy(_filePath, _filePath & ".bak", True)
            _log.Info("Settings backed up to " & _filePath & ".bak")
        End SyncLock
    End Sub

    Private Sub Save()
        Dim doc As New XmlDocument
        doc.AppendChild(doc.CreateXmlDeclaration("1.0", "utf-8", Nothing))
        Dim root As XmlElement = doc.CreateElement("settings")
        doc.AppendChild(root)
        For Each pair As KeyValuePair(Of String, String) In _values
            Dim node As XmlElement = doc.CreateElement("setting")
            node.SetAttribute("name", pair.Key)
            node.SetAttribute("value", pair.Value)
            root.AppendChild(node)
        Next
        doc.Save(_filePath)
    End Sub

End Class
