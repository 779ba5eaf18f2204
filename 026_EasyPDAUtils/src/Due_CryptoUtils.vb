' Offers two separate ways to turn a string into printable cipher text and back. EnCrypt and
' DeCrypt drive a Due_Cypher with a text key: encryption XORs the text with a key-seeded Rnd
' stream, then packs every three bytes into four printable characters; decryption unpacks first
' and repeats the XOR. EnCryptEx and DeCryptEx use RC2 with a caller-supplied byte key and carry
' the cipher text as hex digits. Failures caught in each method are logged and returned as an
' empty string.
Imports System.Security.Cryptography
Imports System.Text
Imports log4net



Public NotInheritable Class Due_CryptoUtils

#Region "Membri della classe"
    Public Shared key() As Byte = {0, 0, 0, 0, 0}

    Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_CryptoUtils))

#End Region

#Region "Funzioni della classe"
    ''' <summary>
    ''' KeyString is set first because its setter reseeds Rnd for the XOR step.
    ''' </summary>
    Public Shared Function EnCrypt(ByVal eText As String, ByVal eKey As String) As String
        Try
            Dim _cypher As New Due_Cypher
            _cypher.KeyString = eKey
            _cypher.Text = eText
            _cypher.CryptMitXOR()
            _cypher.Stretch()
            Return _cypher.Text

        Catch ex As Exception
            _log.Error("EnCrypt: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' The steps run in the reverse order of EnCrypt, and the same key makes Rnd replay the same
    ''' stream, so the XOR restores the original bytes.
    ''' </summary>
    Public Shared Function DeCrypt(ByVal dText As String, ByVal dKey As String) As String
        Try
            Dim _cypher As New Due_Cypher
            _cypher.KeyString = dKey
            _cypher.Text = dText
            _cypher.DoCd()
            _cypher.CryptMitXOR()
            Return _cypher.Text

        Catch ex As Exception
            _log.Error("DeCrypt: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return ""
        End Try
    End Function

    Public Shared Function EnCryptEx(ByVal eText As String, ByVal Key() As Byte) As String

        ' Convert the string to a byte array.  
        If Len(eText) < 4 Then eText = eText & "&%$%1$#£"

        ' DeCryptEx strips the marker that is appended to texts shorter than four characters.
        Dim Length As Integer = Len(eText)
        Dim plainBytes(Length) As Byte
        plainBytes = System.Text.Encoding.Default.GetBytes(eText)

        Try
            Dim IV(7) As Byte

            Dim rc2 As New RC2CryptoServiceProvider

            ' RC2CryptoServiceProvider accepts keys of 5 to 16 bytes; other lengths throw, which
            ' gives an empty result.
            rc2.Key = Key
            rc2.IV = IV

            ' Create an ICryptoTransform that can be used to encrypt data.
            Dim encryptor As ICryptoTransform = rc2.CreateEncryptor()
            Dim encyptedBytes() As Byte
            encyptedBytes = encryptor.TransformFinalBlock(plainBytes, 0, plainBytes.Length)
            EnCryptEx = ""

            For i As Integer = 0 To UBound(encyptedBytes)
                ' Each byte becomes two hex digits, so 10 gives "0A" and the result is twice as
                ' long as the cipher bytes.
                EnCryptEx = EnCryptEx & Right("00" & Hex(CStr(encyptedBytes(i))), 2)
            Next

        Catch ex As Exception
            _log.Error("EnCryptEx: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return ""
        End Try
    End Function

    Public Shared Function DeCryptEx(ByVal dText As String, ByVal key() As Byte) As String
        Dim Length As Integer = Len(dText)
        Dim encyptedBytes(Length - 1) As Byte

        ' Initialize a vector to contain the data.
        Dim dato(0) As Byte
        If Len(dText) > 0 Then
            ReDim dato(Len(dText) / 2)
            For i As Integer = 0 To Len(dText) / 2
                ' Hex digits 2i+1 and 2i+2 become byte i, so "0AFF" gives 10 and 255; the pass
                ' past the end adds a trailing byte, which the Length - 1 below leaves out.
                dato(i) = Val("&H" & Mid(dText, 2 * i + 1, 2))
            Next
        End If

        encyptedBytes = dato

        Try
            Dim plainBytes() As Byte
            Dim byDummy(7) As Byte

            Dim rc2 As New RC2CryptoServiceProvider

            rc2.Key = key
            rc2.IV = byDummy

            Dim decryptor As ICryptoTransform = rc2.CreateDecryptor()

            plainBytes = decryptor.TransformFinalBlock(encyptedBytes, 0, encyptedBytes.Length - 1)


            ' Convert the byte array to a string
            Dim asen As Encoding = Encoding.Default
            DeCryptEx = asen.GetString(plainBytes, 0, UBound(plainBytes) + 1)

            ' Any decrypted text ending in the marker loses it, whatever its length.
            If Len(DeCryptEx) >= 8 Then
                If Right(DeCryptEx, 8) = "&%$%1$#£" Then
                    DeCryptEx = Mid(DeCryptEx, 1, Len(DeCryptEx) - 8)
                End If
            End If

        Catch ex As Exception
            _log.Error("DeCryptEx: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return ""
        End Try
    End Function

#End Region
End Class
