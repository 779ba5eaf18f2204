' Wraps one variation row from a DataTable and reads its fields by fixed column position, never by
' column name. The text, flag and id getters turn DBNull into an empty string, False, -1 or a
' default rate. The price getters, one per portion format, pick a column from the price list
' number (1 to 3) and from whether the type is k_aggiunta. Every getter reads the held row when it
' is called, so the row's column order must match the positions used here. The constructor only
' stores the id and the row, and the class requires no call order.
Imports Due.Utils

Public Class Variazione

    ''' <summary>
    ''' The getPrezzo functions test only for k_aggiunta. Any other value, including an undefined
    ''' one, reads the removal price column. Neutra is a variation neither added nor removed. The
    ''' second block names the same types as the handheld's order screen calls them.
    ''' </summary>
    Public Enum kTipoVariazione As Integer
        k_aggiunta = 1
        k_Diminuzione = -1
        Neutra = 0

        ''' <summary>
        ''' These aliases share numeric values with the first block. For example, Segnalazione,
        ''' Aggiunta and k_aggiunta are all 1, so a stored value cannot tell them apart, and
        ''' Enum.GetName or ToString may return any of the matching names.
        ''' </summary>
        Aggiunta = k_aggiunta
        Diminuzione = k_Diminuzione
        Ass_Variazione_Aggiunta = k_aggiunta
        Ass_Variazione_Diminuzione = k_Diminuzione
        Segnalazione = k_aggiunta
        Variazione = k_Diminuzione
        kListaVariazioni = k_Diminuzione
    End Enum

#Region "INIT"

    ''' <summary>
    ''' Shared by all instances. Only the catch blocks of the price getters write to it.
    ''' </summary>
    Private Shared _log As log4net.ILog = log4net.LogManager.GetLogger(GetType(Variazione))

    ' Dichiarazione delle variabili Membro
    Private _idVariazione As Integer
    ''' <summary>
    ''' Holds a reference to the caller's row, not a copy, so later edits to the row show up in
    ''' every getter.
    ''' </summary>
    Private _dataRow_Variazione As System.Data.DataRow

    ''' <summary>
    ''' Neither argument is validated. With a Nothing row, the text and flag getters throw
    ''' NullReferenceException, while the price getters catch it, log it and return 0.
    ''' </summary>
    Public Sub New(ByVal idVariazioneAdd As Integer, ByVal variazioneDR As System.Data.DataRow)
        _idVariazione = idVariazioneAdd
        _dataRow_Variazione = variazioneDR
    End Sub

#End Region

#Region "Metodi pubblici"

    ''' <summary>
    ''' Reads the four per-language descriptions from columns 21 to 24 into elements 0 to 3. For
    ''' example, if column 22 is DBNull, element 1 is "".
    ''' </summary>
    Public Function descrizioneLingua() As String()
        Dim lDescr As String() = New String(3) {}
        Dim i As Integer
        For i = 0 To 3
            If _dataRow_Variazione(21 + i) IsNot DBNull.Value Then
                lDescr(i) = _dataRow_Variazione(21 + i)
            Else
                lDescr(i) = ""
            End If
        Next

        Return lDescr
    End Function

    ''' <summary>
    ''' Same pattern as descrizioneLingua, shifted to columns 25 to 28.
    ''' </summary>
    Public Function descrizioneLingua_Aggiunta() As String()
        Dim lDescr As String() = New String(3) {}
        Dim i As Integer
        For i = 0 To 3
            If _dataRow_Variazione(25 + i) IsNot DBNull.Value Then
                lDescr(i) = _dataRow_Variazione(25 + i)
            Else
                lDescr(i) = ""
            End If
        Next

        Return lDescr
    End Function

    ''' <summary>
    ''' Same pattern, using columns 29 to 32, the last of the three consecutive four-column blocks
    ''' starting at 21.
    ''' </summary>
    Public Function descrizioneLingua_Diminuzione() As String()
        Dim lDescr As String() = New String(3) {}
        Dim i As Integer
        For i = 0 To 3
            If _dataRow_Variazione(29 + i) IsNot DBNull.Value Then
                lDescr(i) = _dataRow_Variazione(29 + i)
            Else
                lDescr(i) = ""
            End If
        Next

        Return lDescr
    End Function

    ''' <summary>
    ''' Full-portion price. For example, getPrezzo(2, k_aggiunta) reads column 12, while
    ''' getPrezzo(2, Neutra) or getPrezzo(2, k_Diminuzione) reads column 15. If idListino is outside
    ''' 1 to 3, no Return runs and the function yields the Double default of 0.
    ''' </summary>
    Public Function getPrezzo(ByVal idListino As Integer, ByVal TipVariazione As kTipoVariazione) As Double
        Try
            If idListino = 1 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(11)
                Return _dataRow_Variazione(14)
            End If
            If idListino = 2 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(12)
                Return _dataRow_Variazione(15)
            End If
            If idListino = 3 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(13)
                Return _dataRow_Variazione(16)
            End If
        Catch ex As Exception
            ' A DBNull price column fails the conversion to Double and lands here. The function
            ' then ends without a Return, so the caller gets 0, the same value as a real zero
            ' price.
            _log.Error("getPrezzo: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' Half-portion columns: the addition prices are 33, 34 and 35 for lists 1, 2 and 3, and the
    ''' other prices are 59, 58 and 57, so they descend as the list number rises.
    ''' </summary>
    Public Function getPrezzoMezza(ByVal idListino As Integer, ByVal TipVariazione As kTipoVariazione) As Double
        Try
            If idListino = 1 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(33)
                Return _dataRow_Variazione(59)
            End If
            If idListino = 2 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(34)
                Return _dataRow_Variazione(58)
            End If
            If idListino = 3 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(35)
                Return _dataRow_Variazione(57)
            End If
        Catch ex As Exception
            _log.Error("getPrezzoMezza: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' Quarter-portion columns are not in list order. Additions use 36, 38 and 37 for lists 1, 2
    ''' and 3, and the others use 56, 55 and 54.
    ''' </summary>
    Public Function getPrezzoQuarto(ByVal idListino As Integer, ByVal TipVariazione As kTipoVariazione) As Double
        Try
            If idListino = 1 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(36)
                Return _dataRow_Variazione(56)
            End If
            If idListino = 2 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(38)
                Return _dataRow_Variazione(55)
            End If
            If idListino = 3 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(37)
                Return _dataRow_Variazione(54)
            End If
        Catch ex As Exception
            _log.Error("getPrezzoQuarto: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' Third-portion columns: additions use 39, 40 and 41, and the others use 53, 52 and 51 for
    ''' lists 1, 2 and 3.
    ''' </summary>
    Public Function getPrezzoTerzo(ByVal idListino As Integer, ByVal TipVariazione As kTipoVariazione) As Double
        Try
            If idListino = 1 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(39)
                Return _dataRow_Variazione(53)
            End If
            If idListino = 2 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(40)
                Return _dataRow_Variazione(52)
            End If
            If idListino = 3 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(41)
                Return _dataRow_Variazione(51)
            End If
        Catch ex As Exception
            _log.Error("getPrezzoTerzo: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' Free format 1: additions use 46, 47 and 45, and the others use 50, 49 and 48 for lists 1, 2
    ''' and 3. Keep this mapping exactly when moving columns.
    ''' </summary>
    Public Function getPrezzoLibero1(ByVal idListino As Integer, ByVal TipVariazione As kTipoVariazione) As Double
        Try
            If idListino = 1 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(46)
                Return _dataRow_Variazione(50)
            End If
            If idListino = 2 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(47)
                Return _dataRow_Variazione(49)
            End If
            If idListino = 3 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(45)
                Return _dataRow_Variazione(48)
            End If
        Catch ex As Exception
            _log.Error("getPrezzoLibero1: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' Free format 2: additions use 44, 43 and 42, and the others use 74, 73 and 72 for lists 1, 2
    ''' and 3.
    ''' </summary>
    Public Function getPrezzoLibero2(ByVal idListino As Integer, ByVal TipVariazione As kTipoVariazione) As Double
        Try
            If idListino = 1 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(44)
                Return _dataRow_Variazione(74)
            End If
            If idListino = 2 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(43)
                Return _dataRow_Variazione(73)
            End If
            If idListino = 3 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(42)
                Return _dataRow_Variazione(72)
            End If
        Catch ex As Exception
            _log.Error("getPrezzoLibero2: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' Free format 3: additions use 71, 69 and 68, and the others use 65, 63 and 62 for lists 1, 2
    ''' and 3.
    ''' </summary>
    Public Function getPrezzoLibero3(ByVal idListino As Integer, ByVal TipVariazione As kTipoVariazione) As Double
        Try
            If idListino = 1 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(71)
                Return _dataRow_Variazione(65)
            End If
            If idListino = 2 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(69)
                Return _dataRow_Variazione(63)
            End If
            If idListino = 3 Then
                If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(68)
                Return _dataRow_Variazione(62)
            End If
        Catch ex As Exception
            _log.Error("getPrezzoLibero3: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' Free format 4: additions use 70, 67 and 66, and the others use 64, 60 and 61 for lists 1, 2
    ''' and 3. Note that lists 2 and 3 are not in descending order here.
    ''' </summary>
    Public Function getPrezzoLibero4(ByVal idListino As Integer, ByVal TipVariazione As kTipoVariazione) As Double
        Try
                If idListino = 1 Then
                    If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(70)
                    Return _dataRow_Variazione(64)
                End If
                If idListino = 2 Then
                    If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(67)
                    Return _dataRow_Variazione(60)
                End If
                If idListino = 3 Then
                    If TipVariazione = kTipoVariazione.k_aggiunta Then Return _dataRow_Variazione(66)
                    Return _dataRow_Variazione(61)
                End If
        Catch ex As Exception
            _log.Error("getPrezzoLibero4: " + Due_ReflectionUtils.GetExtendedDescription(ex), ex)
        End Try
    End Function

    ''' <summary>
    ''' Code from column 1. DBNull becomes "".
    ''' </summary>
    Public Function getCodice() As String
        If _dataRow_Variazione(1) IsNot DBNull.Value Then
            Return _dataRow_Variazione(1)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Article id from column 75. DBNull becomes -1.
    ''' </summary>
    Public Function getIdArticolo() As Integer
        If _dataRow_Variazione(75) IsNot DBNull.Value Then
            Return _dataRow_Variazione(75)
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Addition description from column 17. DBNull becomes "".
    ''' </summary>
    Public Function GetDescrizioneAggiunta() As String
        If _dataRow_Variazione(17) IsNot DBNull.Value Then
            Return _dataRow_Variazione(17)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Removal description from column 18. DBNull becomes "".
    ''' </summary>
    Public Function GetDescrizioneDiminuzione() As String
        If _dataRow_Variazione(18) IsNot DBNull.Value Then
            Return _dataRow_Variazione(18)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Column 19. DBNull counts as not active.
    ''' </summary>
    Public Function GetAttivaAggiunta() As Boolean
        If _dataRow_Variazione(19) IsNot DBNull.Value Then
            Return _dataRow_Variazione(19)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Column 20. DBNull counts as not active.
    ''' </summary>
    Public Function GetAttivaDiminuzione() As Boolean
        If _dataRow_Variazione(20) IsNot DBNull.Value Then
            Return _dataRow_Variazione(20)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Rate from column 10. When that column is DBNull, the getter falls back to 10 instead of 0.
    ''' </summary>
    Public Function getIva() As Double
        If _dataRow_Variazione(10) IsNot DBNull.Value Then
            Return _dataRow_Variazione(10)
        Else
            Return 10
        End If
    End Function

    ''' <summary>
    ''' Returns the id passed to the constructor, not a column of the row, so it can differ from any
    ''' id stored in the row.
    ''' </summary>
    Public Function getId() As Integer
        Return _idVariazione
    End Function

    ''' <summary>
    ''' Column 8. DBNull becomes "".
    ''' </summary>
    Public Function getDescrizione() As String
        If _dataRow_Variazione(8) IsNot DBNull.Value Then
            Return _dataRow_Variazione(8)

        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Column 0 converted with CInt. A DBNull type returns -1, which equals k_Diminuzione, so a
    ''' missing type compares as a removal against kTipoVariazione.
    ''' </summary>
    Public Function getTipoVariazione() As Integer
        If _dataRow_Variazione(0) IsNot DBNull.Value Then
            Return CInt(_dataRow_Variazione(0))
        Else
            Return -1
        End If
    End Function


#End Region

End Class
