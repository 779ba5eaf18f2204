' Wraps an NCR client library session that validates a ticket code and then confirms the
' transaction. The constructor starts the library and opens a client on port 1, and sets Started
' only when a nonzero handle comes back. Close releases that handle and shuts the library down.
' Validazione fills the shared pUV_In request, sends it through NCRUPBUserVerifyEx and keeps the
' reply in pUV_Out. Bruciatura then reuses the transaction number and operation code from those
' two fields for NCRUPBTransConfirmEx, so it must follow a Validazione call or be given saved
' structures.
Imports System.Runtime.InteropServices
Imports UPBClient.NCRCLient
Public Class UPB

    ''' <summary>
    ''' Client handle from NCRCLClientOpen; zero means no client was opened, and Close then skips
    ''' NCRCLClientClose.
    ''' </summary>
    Dim hClient As Integer
    ''' <summary>
    ''' True only between a successful open in New and a call to Close; while it is False,
    ''' Validazione and Bruciatura show a message box and return Nothing.
    ''' </summary>
    Dim Started As Boolean
    Dim PN As String
    Const CLIENT_PORT_NUMBER As Short = 1I
    Dim opCode As Double
    ''' <summary>
    ''' Incremented on each Validazione call; the request itself uses the TransNumber argument
    ''' instead.
    ''' </summary>
    Public Trans_Number As Integer = 1I

    ''' <summary>
    ''' Request and reply of the last verification, read later by Bruciatura; Validazione and the
    ''' Bruciatura overload both overwrite them.
    ''' </summary>
    Dim pUV_In As tcNCRUPBUVData_v2
    Dim pUV_Out As tcNCRUPBUVResult_v2
    Dim pTC_In As tcNCRUPBTCData_v2
    Dim pTC_Out As tcNCRUPBTCResult_v2
    Sub New()
        Dim ret As Integer
        Dim io As String
        Dim c As Char = ChrW(0)
        Started = False
        pUV_In.Initialize()
        pUV_Out.Initialize()
        pTC_In.Initialize()
        pTC_Out.Initialize()
        ' The client is opened only after startup succeeds; a failure at either step leaves
        ' Started False without raising an error.
        If NCRCLStartup(c) Then
            hClient = NCRCLClientOpen(CLIENT_PORT_NUMBER, 0)
            If hClient <> 0 Then
                Started = True
            End If
        End If
    End Sub
    Sub Close()
        Dim ret, ret1 As Boolean
        If hClient <> 0 Then
            ret = NCRCLClientClose(hClient)
        End If
        ' Shutdown runs even when no handle was opened, and Started is cleared whatever the
        ' returned flags say.
        ret1 = NCRCLShutdown()
        Started = False
    End Sub
    ''' <summary>
    ''' Maps a result code to its constant name and puts the hexadecimal value in front, e.g. an
    ''' unlisted code 255 gives "Error FF (Result=255)".
    ''' </summary>
    Private Function strError(ByRef cod As Integer) As String
        Dim Tmp As String
        Select Case cod
            Case NCRPOS_RES_OK
                Tmp = "ncrpos_RES_OK"
            Case NCRPOS_RES_WAITING
                Tmp = "ncrpos_RES_WAITING"
            Case NCRPOS_RES_NEEDEDPIN
                Tmp = "ncrpos_RES_NEEDEDPIN"
            Case NCRPOS_RES_NEEDEDSELECTION
                Tmp = "ncrpos_RES_NEEDEDSELECTION"
            Case NCRPOS_RES_ERR_EFTFAILURE
                Tmp = "ncrpos_RES_ERR_EFTFAILURE"
            Case NCRPOS_RES_ERR_ABORTED
                Tmp = "ncrpos_RES_ERR_ABORTED"
            Case NCRPOS_RES_ERR_INTERNAL
                Tmp = "ncrpos_RES_ERR_INTERNAL"
            Case NCRPOS_RES_ERR_TOUTAMOUNT
                Tmp = "ncrpos_RES_ERR_TOUTAMOUNT"
            Case NCRPOS_RES_ERR_TOUTTALLY
                Tmp = "ncrpos_RES_ERR_TOUTTALLY"
            Case NCRPOS_RES_ERR_BADAMOUNT
                Tmp = "ncrpos_RES_ERR_BADAMOUNT"
            Case NCRPOS_RES_ERR_UNEXPMSG
                Tmp = "ncrpos_RES_ERR_UNEXPMSG"
            Case NCRPOS_RES_ERR_TALLY
                Tmp = "ncrpos_RES_ERR_TALLY"
            Case NCRPOS_RES_ERR_INVALIDHANDLE
                Tmp = "ncrpos_RES_ERR_INVALIDHANDLE"
            Case NCRPOS_RES_ERR_OUTOFSEQUENCE
                Tmp = "ncrpos_RES_ERR_OUTOFSEQUENCE"
            Case NCRPOS_RES_ERR_NODATA
                Tmp = "ncrpos_RES_ERR_NODATA"
            Case NCRPOS_RES_ERR_BADTID
                Tmp = "ncrpos_RES_ERR_BADTID"
            Case NCRPOS_RES_ERR_BUSY
                Tmp = "ncrpos_RES_ERR_BUSY"
            Case NCRPOS_RES_ERR_NOCARDDATA
                Tmp = "ncrpos_RES_ERR_NOCARDDATA"
            Case Else
                Tmp = "Result=" & cod
        End Select
        strError = "Error " & Hex(cod) & " (" & Tmp & ")"
    End Function

    Public Function Validazione(ByVal Codice As String, ByVal ReciptNumber As String, ByVal TransNumber As String, Optional ByVal Cashier As String = "12332111",
                                Optional ByRef pUV_In_Input As tcNCRUPBUVData_v2 = Nothing, Optional ByRef pUV_Out_Input As tcNCRUPBUVResult_v2 = Nothing) As Byte()

        Dim Ris As Long
        Dim data As String
        Dim progress As Double
        Dim i As Integer
        Dim Ip As String
        Dim Result As String
        Dim Parameter As String
        Dim Perc As Double
        Dim BufferOut As Byte()
        Dim TICKET, CASHIERb, RECIPIENT As String
        Dim iLen As Integer, iLen1 As Integer, iLen2 As Integer, iLen3 As Integer, iLen4 As Integer

        If Started = False Then MsgBox("Non Avviato") : Exit Function
        pUV_In.Initialize()
        pUV_Out.Initialize()

        pTC_In.Initialize()
        pTC_Out.Initialize()
        Trans_Number += 1
        Ris = Val(0)
        pUV_In.utilityID = 11
        pUV_In.gatewayID = 0
        pUV_In.providerID = 0
        i = 0
        Parameter = ""
        ' Parameter is empty, so this loop runs zero times and productID keeps its initialised
        ' contents.
        For i = 0 To Len(Trim(Parameter)) - 1
            pUV_In.productID(i) = Asc(Mid(Parameter, i + 1, 1))
        Next
        pUV_In.amount = 0
        pUV_In.currencyType = NCRPOS_CURR_EURO

        i = 0
        ' Pads with zeros on the left and keeps the last five characters: "42" becomes "00042" and
        ' "1234567" becomes "34567".
        RECIPIENT = Right(New String("0"c, 5) + TransNumber, 5)
        For i = 0 To Len(Trim(RECIPIENT)) - 1
            pUV_In.transNumber(i) = Asc(Mid(RECIPIENT, i + 1, 1))
        Next
        BufferOut = Nothing

        BufferOut = Ticket2BerEncoding(Codice)
        ReDim pUV_In.userData(4095)
        Misc.ArrayNullTerminated_to_String(pUV_In.userData, 0, 4095)

        CASHIERb = Cashier
        ' Same padding to eight characters; the default Cashier already has eight digits and
        ' passes unchanged.
        CASHIERb = Right(New String("0"c, 8) + CASHIERb, 8)
        For i = 0 To Len(Trim(CASHIERb)) - 1
            pUV_In.szCashier(i) = Asc(Mid(CASHIERb, i + 1, 1))
        Next

        RECIPIENT = Right(New String("0"c, 8) + ReciptNumber, 8)
        For i = 0 To Len(Trim(RECIPIENT)) - 1
            pUV_In.szReceiptNumber(i) = Asc(Mid(RECIPIENT, i + 1, 1))
        Next
        ' Bytes records the real encoded length, which is at most 259 (three prefix bytes, one
        ' length byte and 255 characters), so it always fits the 4096-byte buffer.
        pUV_In.xData.Bytes = BufferOut.Length
        ReDim pUV_In.xData.Buffer(4095)
        BufferOut.CopyTo(pUV_In.xData.Buffer, 0)
        pUV_In.udType = 10

        ' On success the request and reply go back through the ByRef parameters, so a caller can
        ' later pass them to the Bruciatura overload, and the reply's xData buffer is returned.
        If NCRUPBUserVerifyEx(hClient, pUV_Out, pUV_In) Then
            progress = 0
            Perc = 1

            progress = pUV_Out.OperationCode
            pUV_In_Input = pUV_In
            pUV_Out_Input = pUV_Out
            Validazione = pUV_Out.xData.Buffer
        Else
            Result = ""
            ' Every element up to UBound is appended, including any bytes after a terminating
            ' zero, and the resulting text becomes the exception message.
            For i = 0 To UBound(pUV_Out.szResultDescription)   ' ----- Result Data
                Result &= Chr(pUV_Out.szResultDescription(i))
            Next
            Throw New Exception(Result)
        End If

    End Function
    ''' <summary>
    ''' Produces the bytes 31, 129, 0, then one length byte, then the ASCII text: "AB" gives
    ''' 31,129,0,2,65,66. Above 255 characters CByte overflows, and the catch returns Nothing.
    ''' </summary>
    Public Function Ticket2BerEncoding(ByVal strTicket As String) As Byte()
        Dim iLen As Integer
        Dim strLen As Byte()
        Dim BffData As Byte() = New Byte(-1) {}
        Dim myBff As Byte() = New Byte() {CByte(31), CByte(129), CByte(0)}
        Dim outByte As Byte()
        Dim strData As Byte()
        Try
            strLen = New Byte() {CByte(strTicket.Length)}
            ' ASCIIEncoding replaces characters outside 0-127 with "?".
            strData = StrToByteArray(strTicket)
            outByte = ConcatByte(myBff, strLen)
            outByte = ConcatByte(outByte, strData)
            Ticket2BerEncoding = outByte
        Catch ex As Exception
            Ticket2BerEncoding = Nothing
        End Try
    End Function
    Public Shared Function StrToByteArray(ByVal str As String) As Byte()
        Dim encoding As New System.Text.ASCIIEncoding()
        Return encoding.GetBytes(str)
    End Function
    ''' <summary>
    ''' Returns str1 followed by str2 as a new array; a Nothing argument makes the List constructor
    ''' throw, which is caught and turned into a Nothing result.
    ''' </summary>
    Public Function ConcatByte(ByVal str1 As Byte(), ByVal str2 As Byte()) As Byte()
        Dim ret As Byte()
        Try
            Dim list As New List(Of Byte)(str1)
            Dim list2 As New List(Of Byte)(str2)
            list.AddRange(list2)
            ret = list.ToArray()
        Catch ex As Exception
            ret = Nothing
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Confirms the last verified transaction: transNumber and OperationCode come from pUV_In and
    ''' pUV_Out, and Index is sent as the result field.
    ''' </summary>
    Public Function Bruciatura(ByVal Index As Integer) As String
        Dim Result As String
        Dim i As Integer
        Dim Ris1 As String
        If Started = False Then MsgBox("NON AVVIATO") : Exit Function
        pTC_In.result = Index
        For i = 0 To UBound(pUV_In.transNumber)
            pTC_In.transNumber(i) = pUV_In.transNumber(i)
        Next

        pTC_In.OperationCode = pUV_Out.OperationCode

        If NCRUPBTransConfirmEx(hClient, pTC_Out, pTC_In) Then
            Ris1 = ""
            ' On success the whole receipt array is converted character by character, trailing
            ' zero bytes included.
            For i = 0 To UBound(pTC_Out.szReceiptData)
                Ris1 += Chr(pTC_Out.szReceiptData(i))
            Next
            Bruciatura = Ris1

        Else
            Result = ""
            For i = 0 To UBound(pTC_Out.szResultDescription)
                Result &= Chr(pTC_Out.szResultDescription(i))

            Next
        End If


    End Function

    ''' <summary>
    ''' Loads saved verification structures into the shared fields and then delegates; omitted
    ''' arguments are Nothing, which resets those fields to default structure values.
    ''' </summary>
    Public Function Bruciatura(ByVal Index As Integer, Optional ByVal pUV_In_Input As tcNCRUPBUVData_v2 = Nothing, Optional ByVal pUV_Out_Input As tcNCRUPBUVResult_v2 = Nothing) As String
        pUV_In = pUV_In_Input
        pUV_Out = pUV_Out_Input
        Return Bruciatura(Index)
    End Function
End Class
