' Decides from the command-line arguments whether and how to show FormVisualizzatore. The first
' argument must equal a fixed value, otherwise nothing is shown. The second picks KILL (end the
' process), PRELOAD (a hidden, modal instance) or a normal run. In a normal run with arguments 4
' and 5 empty, the form is shown between two waits, and these waits are read from ShowReport90.ini
' only while the flag file ShowReport90.sem exists. Sleep2 does the waiting while pumping
' messages, and Modulo wraps the Win32 INI calls.
Imports System.IO
Imports System.Threading

Module StartupModule
    Dim frm As FormVisualizzatore
    Dim SemaforoRosso As Boolean


    ''' <summary>
    ''' Milliseconds since system start as a 32-bit count, which wraps around; Sleep2 relies on
    ''' this.
    ''' </summary>
    Declare Function GetTickCount Lib "kernel32" () As Int32
    Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Long) As Long
    Declare Function OpenIcon Lib "user32" (ByVal hwnd As Long) As Long


    Function Main(ByVal CmdArgs() As String) As Integer
        frm = New FormVisualizzatore
        Dim n As Long, m As Long
        Dim FlagError As Boolean
        Dim sValue As Integer

        ' UBound is 11 for the array built by Startup, so twelve entries are copied, including
        ' Nothing for missing arguments.
        For sValue = 0 To UBound(CmdArgs)
            frm.Argomenti(sValue) = CmdArgs(sValue)
        Next
        Try

            ' Any other first argument skips all branches, and Main returns 0 without showing the
            ' form.
            If CmdArgs(0) <> "12386AB87532" Then
            Else
                FlagError = False
                If CmdArgs(1) <> "PRELOAD" And CmdArgs(1) <> "KILL" Then
                    Dim iniFile, iniSection, iniKey As String
                    ' In VB a Nothing string compares equal to "", so missing, empty and "NULL"
                    ' arguments are treated alike here.
                    If (CmdArgs(5) = "" Or CmdArgs(5) = "NULL") And (CmdArgs(4) = "" Or CmdArgs(4) = "NULL") Then

                        If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.sem") = True Then

                            iniFile = AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.ini"
                            iniSection = "Delay Semaforo ms Before"
                            iniKey = "Value"

                            ' A missing key yields the default 1400, which is written back. A
                            ' stored value below 1400 is raised and rewritten, so an INI value of
                            ' 900 becomes a 1400 ms wait, while 2500 waits 2500 ms.
                            If ReadINI(iniFile, iniSection, iniKey) = "" Then
                                n = 1400
                                WriteINI(AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.ini", "Delay Semaforo ms Before", "Value", CStr(n))
                            Else

                                ' The string is converted to Long implicitly; non-numeric text
                                ' throws, and the empty Catch then ends Main without showing the
                                ' form.
                                n = ReadINI(AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.ini", "Delay Semaforo ms Before", "Value")
                                If n < 1400 Then
                                    n = 1400
                                    WriteINI(AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.ini", "Delay Semaforo ms Before", "Value", CStr(n))
                                End If
                            End If

                            FlagError = Sleep2(n)

                        Else
                            FlagError = Sleep2(1400)
                        End If

                        ' Show does not block, so the following Sleep2 keeps pumping messages and
                        ' lets the form paint.
                        frm.Show()

                        ' Unlike the first delay, this one has no minimum; a missing key defaults
                        ' to 2000 ms and is written back.
                        If File.Exists(AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.sem") = True Then
                            If ReadINI(AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.ini", "Delay Semaforo ms Later", "Value") = "" Then
                                m = 2000
                                WriteINI(AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.ini", "Delay Semaforo ms Later", "Value", m.ToString())
                            Else
                                m = ReadINI(AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.ini", "Delay Semaforo ms Later", "Value")
                            End If

                            FlagError = Sleep2(m)

                            ' Removing the flag file means later runs use the fixed 1400 ms wait
                            ' until the file is created again.
                            Kill(AppDomain.CurrentDomain.BaseDirectory & "\ShowReport90.sem")
                        End If
                    Else
                        ' The form is shown minimized and hidden from the taskbar; Show returns at
                        ' once.
                        frm.WindowState = FormWindowState.Minimized
                        frm.ShowInTaskbar = False
                        frm.Show()
                    End If

                Else
                    ' End stops the whole process immediately, so nothing after it runs.
                    If CmdArgs(1) = "KILL" Then
                        End
                    Else
                        frm.WindowState = FormWindowState.Minimized
                        frm.ShowInTaskbar = False
                        ' ShowDialog blocks until the form closes, so a PRELOAD run keeps the
                        ' process alive with a hidden window.
                        frm.ShowDialog()
                    End If
                End If
            End If

        Catch
        End Try
        frm = Nothing
        Return 0
    End Function

    ''' <summary>
    ''' Returns True once the time has passed; if an exception is thrown, the function falls through
    ''' and returns False.
    ''' </summary>
    Public Function Sleep2(ByVal millisecondi As Long) As Boolean
        Dim TimerApplicazione As Long

        Try
            TimerApplicazione = GetTickCount()
            ' This waits on the tick count while pumping messages, so the form keeps repainting.
            ' The time passed is taken modulo 2^32, so a wrap of the tick count does not make the
            ' wait endless: a start of 5000 with 1400 ms ends at 6400, one at 4294967000 ends at 1104.
            While ((CLng(GetTickCount()) - TimerApplicazione) And &HFFFFFFFFL) < millisecondi
                ' Yields the rest of the time slice on each pass.
                Thread.Sleep(0)
                Application.DoEvents()
            End While
            Return True
        Catch
        End Try


    End Function


End Module


Module Modulo


    ''' <summary>
    ''' ANSI variants of the Win32 profile-string functions, with strings marshalled as single-byte
    ''' text.
    ''' </summary>
    Private Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal AppName As String, ByVal KeyName As String, ByVal keydefault As String, ByVal Filename As String) As Int32
    Private Declare Function GetPrivateProfileString Lib _
     "kernel32" Alias "GetPrivateProfileStringA" (ByVal AppName As String, _
     ByVal KeyName As String, ByVal keydefault As String, ByVal ReturnedString _
     As String, ByVal RSSize As Int32, ByVal Filename As String) As Int32


    ''' <summary>
    ''' The parameters are only passed through to the API; a missing section or key is created by
    ''' it.
    ''' </summary>
    Public Sub WriteINI(ByRef IniFile As String, ByRef iniSection As String, ByRef iniKey As String, ByRef iniValue As String)


        WritePrivateProfileString(iniSection, iniKey, iniValue, IniFile)


    End Sub

    ''' <summary>
    ''' The API copies the value into a buffer of 65535 spaces and returns the number of characters
    ''' copied. For example, a stored "2000" returns 4, and Left keeps "2000". A missing key falls
    ''' back to the default "" and returns 0, which gives "".
    ''' </summary>
    Public Function ReadINI(ByRef IniFile As String, ByRef iniSection As String, ByRef iniKey As String) As String
        Dim ReturnedString As String
        Dim StringLength As Integer

        ReturnedString = Space(65535)
        StringLength = Len(ReturnedString)

        StringLength = GetPrivateProfileString(iniSection, iniKey, "", ReturnedString, StringLength, IniFile)

        If StringLength > 0 Then
            ReadINI = Left(ReturnedString, StringLength)
        Else
            ReadINI = ""
        End If

    End Function

End Module
