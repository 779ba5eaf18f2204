' Transforms a working text in place under a key. Setting KeyString reseeds the Visual Basic Rnd
' generator from the key; CryptMitXOR then XORs each byte with the next Rnd value, so running it
' again from the same seed restores the input. Stretch packs every three bytes into four
' characters from 59 to 122, and DoCd reverses that packing. Bytes and characters map one to one
' through the default ANSI code page.
Imports log4net
Imports System.Text

Public Class Due_Cypher

#Region "Membri della classe"
    Private _masterKey As String
    Private _masterText As String

    Private Shared _log As ILog = LogManager.GetLogger(GetType(Due_Cypher))
    Private ReadOnly _encoding As Encoding = Encoding.Default
#End Region

#Region "Proprietà della classe"
    ''' <summary>
    ''' Each assignment restarts the key-derived Rnd sequence, so it must come directly before
    ''' CryptMitXOR.
    ''' </summary>
    Public WriteOnly Property KeyString() As String
        Set(ByVal value As String)
            _masterKey = value
            Initialize()
        End Set
    End Property
    Public Property Text() As String
        Get
            Return _masterText
        End Get
        Set(ByVal value As String)
            _masterText = value
        End Set
    End Property
#End Region

#Region "Funzioni della classe"
    ' Funktion: key
    ' ascii-Form EINES Zeichens aus String erzeugen
    Private Function chrAscii(ByVal Val As Integer) As String
        Dim byte0_chrAscii(0) As Byte
        Try
            byte0_chrAscii(0) = Val
            Return New String(_encoding.GetChars(byte0_chrAscii, 0, 1))

        Catch ex As Exception
            _log.Error("chrAscii: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
            Return String.Empty
        End Try
    End Function

    ' Funktion: key
    ' Ascii-Wert EINES Zeichens aus String ermitteln
    Private Function AscAscii(ByVal str As String) As Integer
        Try
            Dim byte0_AscAscii As Byte() = _encoding.GetBytes(str)
            Return byte0_AscAscii(0)
        Catch ex As Exception
            _log.Error("AscAscii: " & Due.Utils.Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function


    ' ***** Hauptprogrammteil *****


    ' crypt mit Exclusiv-Or-Verknuepfung
    Public Sub CryptMitXOR()
        ' FehlerUmleitung einschalten
        On Error Resume Next

        ' With On Error Resume Next in effect, failing steps are skipped silently.
        Dim pos_In, asc_In, xor_In As Integer
        Dim zz_rand_In As Double

        For pos_In = 1 To Len(_masterText)                      ' Durchlauf ueber Laenge von masterText
            asc_In = AscAscii(Mid$(_masterText, pos_In, 1))

            zz_rand_In = Rnd()                            ' rnd wird pseudorandom durchlaufen
            ' Rnd is in [0, 1); for example 0.5 gives mask 128, and 'A' (65) Xor 128 = 193.
            xor_In = CInt(zz_rand_In * 256)               ' Integerumwandlung mit Rundung

            ' volatile Funktion:  MidStmt ersetzt das (pos)-te Zeichen aus masterText:
            Mid$(_masterText, pos_In, 1) = chrAscii(asc_In Xor xor_In)
        Next pos_In
    End Sub


    ' crypt mit Sextettverschiebung
    Public Sub Stretch()
        ' FehlerUmleitung einschalten
        On Error Resume Next

        Dim myLen_In, asc_In, outIndex, bit4_In, pos_In As Integer

        myLen_In = Len(_masterText)
        ' The output gets one extra character for each started group of three bytes, so 4 bytes
        ' give 4 + 2 = 6 characters.
        Dim masterText_Out As String = Space(myLen_In + ((myLen_In + 2) \ 3))

        For pos_In = 1 To myLen_In
            ' ueber masterText laufen
            asc_In = AscAscii(Mid(_masterText, pos_In, 1))
            outIndex = outIndex + 1
            Mid$(masterText_Out, outIndex, 1) = chrAscii((asc_In And 63) + 59)

            'Sextettbildung:
            Select Case pos_In Mod 3
                Case 1
                    ' The top two bits of a group's three bytes fill bits 4-5, 2-3 and 0-1 of an
                    ' extra character; 200, 65 and 130 give 67, 60 and 61, then 48 + 4 + 2 + 59 =
                    ' 113.
                    bit4_In = bit4_In Or ((asc_In \ 64) * 16)

                Case 2
                    bit4_In = bit4_In Or ((asc_In \ 64) * 4)

                Case 0
                    bit4_In = bit4_In Or (asc_In \ 64)
                    outIndex = outIndex + 1
                    Mid$(masterText_Out, outIndex, 1) = chrAscii(bit4_In + 59)
                    bit4_In = 0
            End Select
        Next pos_In

        ' A short last group still gets its extra character.
        If myLen_In Mod 3 <> 0 Then
            outIndex = outIndex + 1
            Mid$(masterText_Out, outIndex, 1) = chrAscii(bit4_In + 59)
        End If

        _masterText = masterText_Out
    End Sub


    ' crypt mit  Sextettverschiebung
    Public Sub DoCd()
        ' FehlerUmleitung einschalten
        On Error Resume Next

        Dim myLen_In, bit6_In, inIndex, bit8_In, bit4_In, pos_In, bits_In As Integer
        myLen_In = Len(_masterText)
        ' This inverts the length that Stretch produced: 6 characters give 6 - 1 - 1 = 4 bytes.
        Dim masterText_Out As String = Space(myLen_In - 1 - ((myLen_In - 1) \ 4))

        For pos_In = 1 To masterText_Out.Length
            inIndex = inIndex + 1
            bit6_In = AscAscii(Mid$(_masterText, inIndex, 1)) - 59

            Select Case pos_In Mod 3
                Case 1
                    ' bit4_In jumps to the group's extra character and is clamped to the last
                    ' character for a short final group (for length 7: 4, then 8 becomes 7).
                    bit4_In = bit4_In + 4
                    If bit4_In > myLen_In Then bit4_In = myLen_In
                    bits_In = AscAscii(Mid$(_masterText, bit4_In, 1)) - 59
                    bit8_In = ((bits_In \ 16) And 3) * 64

                Case 2
                    bit8_In = ((bits_In \ 4) And 3) * 64

                Case 0
                    bit8_In = (bits_In And 3) * 64
                    ' Skips the extra character.
                    inIndex = inIndex + 1
            End Select
            ' For example, 67 - 59 = 8, combined by Or with (54 \ 16 And 3) * 64 = 192, restores
            ' 200.
            Mid$(masterText_Out, pos_In, 1) = chrAscii(bit6_In Or bit8_In)
        Next pos_In

        _masterText = masterText_Out
    End Sub

    Private Sub Initialize()
        ' Rnd with a negative argument resets to a sequence fixed by that argument, so the final
        ' seed depends only on the key's characters and their order.
        Randomize(Rnd(-1))
        Dim pos_In As Integer
        For pos_In = 1 To Len(_masterKey)
            Randomize(Rnd(-Rnd() * Asc(Mid(_masterKey, pos_In, 1))))
        Next pos_In
    End Sub

#End Region
End Class
