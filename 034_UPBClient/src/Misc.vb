Option Strict On

Module Misc
    Public Const DEBUGGING As Boolean = True

    Public Function FileExists(ByRef PN As String) As Boolean
        Dim s As String
        s = Dir$(PN)
        FileExists = Not IsSpace(s)
    End Function

    Public Function DeleteFile(ByRef PN As String) As Boolean
        On Error GoTo EXH
        Kill(PN)
        DeleteFile = True
EXH:
        ' Success falls through to here with DeleteFile already True. Error 53 (file not found)
        ' also counts as success, and any other error returns False.
        If (Err.Number = 53) Then DeleteFile = True  ' ignore: already deleted
    End Function

    Public Sub String_to_ArrayNullFill(ByRef a() As Byte, ByRef s As String, ByRef nBytes As Short)
        ' copy characters in s to array from left; fill unused array elements as "null"
        ' input:    s as "Left" (i.e., starting at first character)
        ' output:   bytes 1...nBytes are filled
        ' bytes in range [len(s)+1 .. nBytes] will be zero

        Dim i As Short
        Dim s1 As String
        ' The buffer is 1-based and element 0 is never written. Characters beyond nBytes are
        ' dropped.
        For i = 1 To nBytes
            s1 = Mid(s, i, 1)
            If Len(s1) = 0 Then
                a(i) = 0
            Else
                a(i) = CByte(Asc(s1))
            End If
        Next i
    End Sub
    Public Sub String_to_ArrayNullFill_A(ByRef a() As Byte, ByRef s As String, ByRef nBytes As Short)
        ' copy characters in s to array from left; fill unused array elements as "null"
        ' terminates string with 0, beginning in position len(s)+1

        String_to_ArrayNullFill(a, s, CShort(nBytes - 1))
        ' The last byte is always 0, so at most nBytes-1 characters are kept: with nBytes = 4 and
        ' s = "ABCDE", bytes 1..3 hold "ABC" and byte 4 is 0.
        a(nBytes) = 0
    End Sub

    Public Function ArrayNullTerminated_to_String(ByRef a() As Byte, ByVal iStart As Short, ByVal nBytes As Short) As String
        ' returns array elements, starting at iStart and going through nBytes elements, as string
        ' stops when 0 encountered

        Dim i As Short
        Dim s As String = ""
        Dim n As Byte

        For i = 1 To nBytes
            ' With iStart = 5 and nBytes = 3, this reads a(5) through a(7).
            n = a(i + iStart - 1)
            If n = 0 Then Exit For
            s += Chr(n)
        Next i
        ArrayNullTerminated_to_String = s
    End Function
    Public Function Array_to_String(ByRef a() As Byte, ByVal iStart As Short, ByVal nBytes As Short) As String
        ' returns array elements, starting at iStart and going through nBytes elements, as string
        Dim i As Short
        Dim s As String = ""
        Dim n As Byte

        For i = 1 To nBytes
            n = a(i + iStart - 1)
            s += Chr(n)
        Next i
        Array_to_String = s
    End Function

    Public Function IsSpace(ByRef s1 As String) As Boolean
        ' returns true iff s1 is empty/all spaces
        IsSpace = (Len(Trim(s1)) = 0)
    End Function

    Public Function SaveStringToFile(ByRef s As String,
                                     ByRef FN As String,
                                     ByRef Append As Boolean,
                                     ByRef CR As Boolean,
                                     ByRef LF As Boolean,
                                     ByRef ErrDescr As String
                                    ) As Boolean
        On Error GoTo ExhOpen
        Dim fNum As Short
        Dim FilePathAndName As String = FN
        fNum = CShort(FreeFile())
        If Append Then
            FileOpen(fNum, FilePathAndName, OpenMode.Append, OpenAccess.Write)
            ' From here on a file is open, so errors jump to Exh, which closes it; a failed open
            ' goes to ExhOpen, where nothing needs closing.
            On Error GoTo Exh
            Print(fNum, s)
        Else
            If Misc.FileExists(FilePathAndName) Then
                Misc.DeleteFile(FilePathAndName)
            End If
            FileOpen(fNum, FilePathAndName, OpenMode.Output, OpenAccess.Write)
            On Error GoTo Exh
            Print(fNum, s)
        End If
        ' Print adds no line ending, so CR and LF together give CRLF.
        If CR Then Print(fNum, vbCr)
        If LF Then Print(fNum, vbLf)
        FileClose(fNum)
        SaveStringToFile = True
        Exit Function

ExhOpen:
        ErrDescr = Err.Description
        Exit Function

Exh:
        ErrDescr = Err.Description
        FileClose(fNum)
    End Function

End Module
